using System;
using System.Text;
using System.Xml.Serialization;
using System.Runtime.InteropServices;
namespace GalraNo.RT.TransactionsObject
{
	/// <summary>
	/// Generated interface for Information Source Level
	/// </summary>
	[Serializable]
	[ClassInterface(ClassInterfaceType.None)]
	[ComVisible(true)]
	public class LOOP_270_2000A : X12Item, iLOOP_270_2000A
	{
		private HL hL;
		private LOOP_270_2100A loop_2100A;
		private X12Collection<LOOP_270_2000B> loop_2000B;
		
		/// <summary>
		/// Constructor creates instance of all child elements or objects
		/// </summary> 
		public LOOP_270_2000A()
		{
			hL = new HL();
			loop_2100A = new LOOP_270_2100A();
			loop_2000B = new X12Collection<LOOP_270_2000B>();
		}
		
		/// <summary>
		/// Information Source Hierarchical Level
		/// </summary>
		public HL HL
		{
			get { return hL; }
			set { hL = value; }
		}
		
		/// <summary>
		/// Information Source Name
		/// </summary>
		public LOOP_270_2100A Loop_2100A
		{
			get { return loop_2100A; }
			set { loop_2100A = value; }
		}
		
		/// <summary>
		/// Information Receiver Level
		/// </summary>
		public X12Collection<LOOP_270_2000B> Loop_2000B
		{
			get
			{
				// At least one receiver level is expected under the source, and at most 9999.
				loop_2000B.MinUse = 1;
				loop_2000B.MaxUse = 9999;
				return loop_2000B;
			}
			set { loop_2000B = value; }
		}
		
		/// <summary>
		/// Property returns XML String of entire Item
		/// </summary>
		public override string XML
		{
			get
			{
				// Output order is HL, the source name loop, then all receiver levels, each wrapped
				// only when its XML is non-empty.
				StringBuilder strXML = new StringBuilder("<" + "INFORMATION_SOURCE_LEVEL" + ">");
				if (!string.IsNullOrEmpty(hL.XML))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "HL", hL.XML);
				}
				if (!string.IsNullOrEmpty(loop_2100A.XML))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "LOOP_2100A", loop_2100A.XML);
				}
				if (!string.IsNullOrEmpty(loop_2000B.XML))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "LOOP_2000B", loop_2000B.XML);
				}
				strXML.Append("</" + "INFORMATION_SOURCE_LEVEL" + ">");
				return strXML.ToString();
			}
		}
		
		/// <summary>
		/// Set the defaults values for simple data elements
		/// </summary>
		public void SetDefaults()
		{
			// These defaults go on the current hL instance only, so call this after any HL
			// assignment.
			hL.HierarchicalLevelCode = "20";
			hL.HierarchicalChildCode = "1";
		}
	}
}
