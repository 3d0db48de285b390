using System;
using System.Text;
using System.Xml.Serialization;
using System.Runtime.InteropServices;
namespace GalraNo.RT.TransactionsObject
{
	/// <summary>
	/// Generated interface for Subscriber Level
	/// </summary>
	[Serializable]
	[ClassInterface(ClassInterfaceType.None)]
	[ComVisible(true)]
	public class LOOP_270_2000C : X12Item, iLOOP_270_2000C
	{
		/// <summary>
		/// A subscriber level holds one name loop and a collection of dependent levels, which nests
		/// dependents under their subscriber in the XML.
		/// </summary>
		private HL hL;
		private X12Collection<TRN> tRN;
		private LOOP_270_2100C loop_2100C;
		private X12Collection<LOOP_270_2000D> loop_2000D;
		
		/// <summary>
		/// Constructor creates instance of all child elements or objects
		/// </summary> 
		public LOOP_270_2000C()
		{
			hL = new HL();
			tRN = new X12Collection<TRN>();
			loop_2100C = new LOOP_270_2100C();
			loop_2000D = new X12Collection<LOOP_270_2000D>();
		}
		
		/// <summary>
		/// Subscriber Hierarchical Level
		/// </summary>
		public HL HL
		{
			get { return hL; }
			set { hL = value; }
		}
		
		/// <summary>
		/// Subscriber Trace
		/// </summary>
		public X12Collection<TRN> TRN
		{
			get
			{
				// Up to 2 trace entries are allowed, and zero is accepted.
				tRN.MinUse = 0;
				tRN.MaxUse = 2;
				return tRN;
			}
			set { tRN = value; }
		}
		
		/// <summary>
		/// Subscriber Name
		/// </summary>
		public LOOP_270_2100C Loop_2100C
		{
			get { return loop_2100C; }
			set { loop_2100C = value; }
		}
		
		/// <summary>
		/// Dependent Level
		/// </summary>
		public X12Collection<LOOP_270_2000D> Loop_2000D
		{
			get
			{
				loop_2000D.MinUse = 0;
				// Up to 9999 dependent levels are allowed under one subscriber, and zero is
				// accepted.
				loop_2000D.MaxUse = 9999;
				return loop_2000D;
			}
			set { loop_2000D = value; }
		}
		
		/// <summary>
		/// Property returns XML String of entire Item
		/// </summary>
		public override string XML
		{
			get
			{
				// Dependent levels are written after the subscriber name loop, inside the same
				// INFORMATION_SUBSCRIBER_LEVEL element.
				StringBuilder strXML = new StringBuilder("<" + "INFORMATION_SUBSCRIBER_LEVEL" + ">");
				if (!string.IsNullOrEmpty(hL.XML))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "HL", hL.XML);
				}
				if (!string.IsNullOrEmpty(tRN.XML))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "TRN", tRN.XML);
				}
				if (!string.IsNullOrEmpty(loop_2100C.XML))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "LOOP_2100C", loop_2100C.XML);
				}
				if (!string.IsNullOrEmpty(loop_2000D.XML))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "LOOP_2000D", loop_2000D.XML);
				}
				strXML.Append("</" + "INFORMATION_SUBSCRIBER_LEVEL" + ">");
				return strXML.ToString();
			}
		}
		
		/// <summary>
		/// Set the defaults values for simple data elements
		/// </summary>
		public void SetDefaults()
		{
			// Only the level code is set. The child code is left as the caller set it, unlike the
			// receiver and source levels.
			hL.HierarchicalLevelCode = "22";
		}
	}
}
