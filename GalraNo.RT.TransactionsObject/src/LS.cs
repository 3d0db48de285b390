using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Xml.Serialization;
using System.Linq;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
	/// <summary>
	/// 
	///  Loop Header
	///
	///
	///  To designate a group of segments that pertain to a specific 
	///  policyholder, subscriber, or dependent.  Datasets are identified by a 
	///  code value in LS01, with the Loop header segment providing unique 
	///  identifier information pertaining to the Loop named in LS01.
	///
	///  Notes: 1     This loop is available for exchanges between parties with a trading agreement.
	///
	/// </summary>
    [Serializable, ComVisible(true), ClassInterface(ClassInterfaceType.None)]
	public class LS : X12Item, iLS
	{
		/// <summary>
		/// The only element; while it is empty the XML is just the wrapper tags.
		/// </summary>
		string loopIdentifierCode = string.Empty;

		public LS() { }

		public string LoopIdentifierCode
		{
			get { return loopIdentifierCode; }
			set { loopIdentifierCode = value; }
		}

        public override string XML
        {
            get
            {
                // Renders as LOOP_HEADER with at most one child element.
                StringBuilder sb = new StringBuilder("<LOOP_HEADER>");
                
                if (!String.IsNullOrEmpty(loopIdentifierCode))
                    sb.AppendFormat("<{0}>{1}</{0}>", "LOOP_IDENTIFIER_CODE", loopIdentifierCode);

                sb.Append("</LOOP_HEADER>");
                return sb.ToString();
            }
        }

        /// <summary>
        /// Read fresh from the base helper on each access.
        /// </summary>
        public List<string> DataElements
        {
            get { return base.RetrieveProperties(this); }
        }
	}
}
