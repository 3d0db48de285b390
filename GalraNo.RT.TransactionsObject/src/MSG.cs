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
	///  Subscriber Additional Information
	///
	/// WHEN REPORTING SCHOOL ON STUDENT ENROLLMENT:
	///  MSG12 will contain the name of the school student is enrolled at.  
	///  MSG13 will contain the student's Student ID issued by school. There
	///  will also be a code SX indiciating school in N101 of NM1 segment .       
	///
	/// WHEN REPORTING DISENROLLMENT:
	///  MSG02 will include coded cause of the event
	///
	/// </summary>
    [Serializable, ComVisible(true), ClassInterface(ClassInterfaceType.None)]
	public class MSG : X12Item, iMSG
	{
		/// <summary>
		/// Three fields only; all start empty and are omitted from the XML until set.
		/// </summary>
		string freeFormMessageText = string.Empty;
		string printerCarriageControlCode = string.Empty;
		string number = string.Empty;

		public MSG() { }

		public string FreeFormMessageText
		{
			get { return freeFormMessageText; }
			set { freeFormMessageText = value; }
		}

		public string PrinterCarriageControlCode
		{
			get { return printerCarriageControlCode; }
			set { printerCarriageControlCode = value; }
		}

		public string Number
		{
			get { return number; }
			set { number = value; }
		}
        public override string XML
        {
            get
            {
                StringBuilder sb = new StringBuilder("<MESSAGE_TEXT>");
                
                // Free-form text is escaped, so markup characters in a message stay literal text
                // in the XML.
                if (!String.IsNullOrEmpty(freeFormMessageText))
                    sb.AppendFormat("<{0}>{1}</{0}>", "FREE_FORM_MESSAGE_TEXT", System.Security.SecurityElement.Escape(freeFormMessageText));
                if (!String.IsNullOrEmpty(printerCarriageControlCode))
                    sb.AppendFormat("<{0}>{1}</{0}>", "PRINTER_CARRIAGE_CONTROL_CODE", printerCarriageControlCode);
                if (!String.IsNullOrEmpty(number))
                    sb.AppendFormat("<{0}>{1}</{0}>", "NUMBER", number);
                
                // Always closed, so an unset instance yields an empty MESSAGE_TEXT pair.
                sb.Append("</MESSAGE_TEXT>");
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
