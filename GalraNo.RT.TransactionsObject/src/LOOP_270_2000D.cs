using System;
using System.Text;
using System.Xml.Serialization;
using System.Runtime.InteropServices;
namespace GalraNo.RT.TransactionsObject
{
	/// <summary>
	/// Generated interface for Dependent Level
	/// </summary>
	[Serializable]
	[ClassInterface(ClassInterfaceType.None)]
	[ComVisible(true)]
	public class LOOP_270_2000D : X12Item, iLOOP_270_2000D
	{
		private HL hL;
		private X12Collection<TRN> tRN;
		private LOOP_270_2100D loop_2100D;
		
		/// <summary>
		/// Constructor creates instance of all child elements or objects
		/// </summary> 
		public LOOP_270_2000D()
		{
			// The dependent name loop is a single instance, not a collection, so each dependent
			// level carries exactly one 2100D.
			hL = new HL();
			tRN = new X12Collection<TRN>();
			loop_2100D = new LOOP_270_2100D();
		}
		
		/// <summary>
		/// Dependent Hierarchical Level
		/// </summary>
		public HL HL
		{
			get { return hL; }
			set { hL = value; }
		}
		
		/// <summary>
		/// Dependent Trace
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
		/// Dependent Name
		/// </summary>
		public LOOP_270_2100D Loop_2100D
		{
			get { return loop_2100D; }
			set { loop_2100D = value; }
		}
		
		/// <summary>
		/// Property returns XML String of entire Item
		/// </summary>
		public override string XML
		{
			get
			{
				// Output order is HL, TRN, then the name loop. Any part whose XML is empty is
				// omitted.
				StringBuilder strXML = new StringBuilder("<" + "DEPENDENT_LEVEL" + ">");
				if (!string.IsNullOrEmpty(hL.XML))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "HL", hL.XML);
				}
				if (!string.IsNullOrEmpty(tRN.XML))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "TRN", tRN.XML);
				}
				if (!string.IsNullOrEmpty(loop_2100D.XML))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "LOOP_2100D", loop_2100D.XML);
				}
				strXML.Append("</" + "DEPENDENT_LEVEL" + ">");
				return strXML.ToString();
			}
		}
		
		/// <summary>
		/// Set the defaults values for simple data elements
		/// </summary>
		public void SetDefaults()
		{
		}
	}
}
