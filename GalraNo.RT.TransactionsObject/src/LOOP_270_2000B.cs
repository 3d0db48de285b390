using System;
using System.Text;
using System.Xml.Serialization;
using System.Runtime.InteropServices;
namespace GalraNo.RT.TransactionsObject
{
	/// <summary>
	/// Generated interface for Information Receiver Level
	/// </summary>
	[Serializable]
	[ClassInterface(ClassInterfaceType.None)]
	[ComVisible(true)]
	public class LOOP_270_2000B : X12Item, iLOOP_270_2000B
	{
		private HL hL;
		private LOOP_270_2100B loop_2100B;
		private X12Collection<LOOP_270_2000C> loop_2000C;
		
		/// <summary>
		/// Constructor creates instance of all child elements or objects
		/// </summary> 
		public LOOP_270_2000B()
		{
			hL = new HL();
			loop_2100B = new LOOP_270_2100B();
			loop_2000C = new X12Collection<LOOP_270_2000C>();
		}
		
		/// <summary>
		/// Information Receiver Hierarchical Level
		/// </summary>
		public HL HL
		{
			get { return hL; }
			set { hL = value; }
		}
		
		/// <summary>
		/// Information Receiver Name
		/// </summary>
		public LOOP_270_2100B Loop_2100B
		{
			get { return loop_2100B; }
			set { loop_2100B = value; }
		}
		
		/// <summary>
		/// Subscriber Level
		/// </summary>
		public X12Collection<LOOP_270_2000C> Loop_2000C
		{
			get
			{
				// MinUse is 1 here, unlike the optional collections, so at least one subscriber
				// level is expected. The upper bound is 9999.
				loop_2000C.MinUse = 1;
				loop_2000C.MaxUse = 9999;
				return loop_2000C;
			}
			set { loop_2000C = value; }
		}
		
		/// <summary>
		/// Property returns XML String of entire Item
		/// </summary>
		public override string XML
		{
			get
			{
				StringBuilder strXML = new StringBuilder("<" + "INFORMATION_RECEIVER_LEVEL" + ">");
				if (!string.IsNullOrEmpty(hL.XML))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "HL", hL.XML);
				}
				if (!string.IsNullOrEmpty(loop_2100B.XML))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "LOOP_2100B", loop_2100B.XML);
				}
				if (!string.IsNullOrEmpty(loop_2000C.XML))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "LOOP_2000C", loop_2000C.XML);
				}
				strXML.Append("</" + "INFORMATION_RECEIVER_LEVEL" + ">");
				return strXML.ToString();
			}
		}
		
		/// <summary>
		/// Set the defaults values for simple data elements
		/// </summary>
		public void SetDefaults()
		{
			// Both the level code and the child code are defaulted. Replacing hL through the
			// setter after this call discards them.
			hL.HierarchicalLevelCode = "21";
			hL.HierarchicalChildCode = "1";
		}
	}
}
