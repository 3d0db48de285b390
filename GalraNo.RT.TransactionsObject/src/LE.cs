using System;
using System.Text;
using System.Xml.Serialization;
using System.Runtime.InteropServices;
using System.Collections.Generic;
namespace GalraNo.RT.TransactionsObject
{
	/// <summary>
	/// Generated interface for Loop Trailer
	/// </summary>
	[Serializable]
	[ClassInterface(ClassInterfaceType.None)]
	[ComVisible(true)]
	public class LE : X12Item, iLE
	{
		private string loopIdentifierCode;
		/// <summary>
		/// This field is kept for error reporting only and is left out of the XML.
		/// </summary>
		private string segmentName;
		
		/// <summary>
		/// Initialize data elements to string.empty
		/// </summary>
		public LE()
		{
			// Fields start empty rather than null so the IsNullOrEmpty checks in XML treat unset
			// and empty alike.
			loopIdentifierCode = string.Empty;
			segmentName = string.Empty;
		}
		
		/// <summary>
		/// What is the Loop in which the terminating Loop Trailer is present.
		/// </summary>
		public string LoopIdentifierCode
		{
			get { return loopIdentifierCode; }
			set { loopIdentifierCode = value; }
		}
		
		/// <summary>
		/// To generate segment name for error reporting purpose
		/// </summary>
		public string SegmentName
		{
			get { return segmentName; }
			set { segmentName = value; }
		}
		
		/// <summary>
		/// Property returns XML String of entire Item
		/// </summary>
		public override string XML
		{
			get
			{
				// Only LoopIdentifierCode is written to XML. SegmentName never appears in the
				// output.
				StringBuilder strXML = new StringBuilder("<" + "LOOP_TRAILER" + ">");
				if (!string.IsNullOrEmpty(loopIdentifierCode))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "LOOP_IDENTIFIER_CODE", loopIdentifierCode);
				}
				strXML.Append("</" + "LOOP_TRAILER" + ">");
				return strXML.ToString();
			}
		}
		
		/// <summary>
		/// Get data elements of item
		/// </summary>
		public List<string> DataElements
		{
			// The element list comes from the shared RetrieveProperties helper applied to this
			// instance.
			get { return RetrieveProperties(this); }
		}
	}
}
