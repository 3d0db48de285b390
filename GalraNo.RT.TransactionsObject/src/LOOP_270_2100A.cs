using System;
using System.Text;
using System.Xml.Serialization;
using System.Runtime.InteropServices;
namespace GalraNo.RT.TransactionsObject
{
	/// <summary>
	/// Generated interface for Information Source Name
	/// </summary>
	[Serializable]
	[ClassInterface(ClassInterfaceType.None)]
	[ComVisible(true)]
	public class LOOP_270_2100A : X12Item, iLOOP_270_2100A
	{
		private NM1 nM1;
		
		/// <summary>
		/// Constructor creates instance of all child elements or objects
		/// </summary> 
		public LOOP_270_2100A()
		{
			// The name segment is created here so the XML getter can always read it.
			nM1 = new NM1();
		}
		
		/// <summary>
		/// Information Source Name
		/// </summary>
		public NM1 NM1
		{
			get { return nM1; }
			set { nM1 = value; }
		}
		
		/// <summary>
		/// Property returns XML String of entire Item
		/// </summary>
		public override string XML
		{
			get
			{
				// NM1 is the only child, so an unfilled segment renders as an empty
				// INFORMATION_SOURCE_NAME element.
				StringBuilder strXML = new StringBuilder("<" + "INFORMATION_SOURCE_NAME" + ">");
				if (!string.IsNullOrEmpty(nM1.XML))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "NM1", nM1.XML);
				}
				strXML.Append("</" + "INFORMATION_SOURCE_NAME" + ">");
				return strXML.ToString();
			}
		}
	}
}
