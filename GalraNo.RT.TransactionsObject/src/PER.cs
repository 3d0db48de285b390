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
	///  PER - ADMINISTRATIVE COMMUNICATIONS CONTACT  Pos: 080 Max: 2 Header  Must Use
	///
	///  To identify persons to whom administrative communications should be directed.
	///
	///  Notes: 1     At least one name or one number must be specified.
	///  
	///         2     A communication number must be preceded by its appropriate 
	///               qualifier, identifying the specific type of number, together with 
	///               any extension numbers, also identified by a qualifier.
	///
	///         3     To designate extension numbers that are to be combined into the last
	///               communication number element in the PER segment, insert the 
	///               number corresponding to the data element reference number of the 
	///               last communication number as the data element separator.
	///               For example, a phone number and extension could be designated 
	///               as follows:
	///
	///               TE     *  5551234  *  EX   *  246  *  FX
	///
	///         4     Certain Amendments only permit a comma to separate an extension
	///               from a preceding number. For information only, the following are 
	///               equivalent to the example in note 3:
	///
	///               5551234,246 OR TE*5551234,246
	///
	/// </summary>
	[Serializable, ComVisible(true),ClassInterface(ClassInterfaceType.None)]
	public class PER : X12Item, iPER
	{
		/// <summary>
		/// All nine fields default to empty strings; the XML getter skips any that stay empty.
		/// </summary>
		string contactFunctionCode = string.Empty;
		string contactName = string.Empty;
		string communicationNumberQualifier = string.Empty;
		string communicationNumber = string.Empty;
		string communicationNumber2Qualifier = string.Empty;
		string communicationNumber2 = string.Empty;
		string communicationNumber3Qualifier = string.Empty;
		string communicationNumber3 = string.Empty;
		string contactInquiryReference = string.Empty;

		public PER() { }

		public string ContactFunctionCode
		{
			get { return contactFunctionCode; }
			set { contactFunctionCode = value; }
		}

		public string ContactName
		{
			get { return contactName; }
			set { contactName = value; }
		}

		public string CommunicationNumberQualifier
		{
			get { return communicationNumberQualifier; }
			set { communicationNumberQualifier = value; }
		}

		public string CommunicationNumber
		{
			get { return communicationNumber; }
			set { communicationNumber = value; }
		}

		public string CommunicationNumber2Qualifier
		{
			get { return communicationNumber2Qualifier; }
			set { communicationNumber2Qualifier = value; }
		}

		public string CommunicationNumber2
		{
			get { return communicationNumber2; }
			set { communicationNumber2 = value; }
		}

		public string CommunicationNumber3Qualifier
		{
			get { return communicationNumber3Qualifier; }
			set { communicationNumber3Qualifier = value; }
		}

		public string CommunicationNumber3
		{
			get { return communicationNumber3; }
			set { communicationNumber3 = value; }
		}

		public string ContactInquiryReference
		{
			get { return contactInquiryReference; }
			set { contactInquiryReference = value; }
		}
        public override string XML
        {
            get
            {
                // Elements are written in segment order: function code, name, then each qualifier
                // followed by its number, then the inquiry reference.
                StringBuilder sb = new StringBuilder("<COMMUNICATIONS_CONTACT>");
                // A number is written even when its qualifier is empty; nothing here enforces the
                // pairing the summary notes describe.
                if (!String.IsNullOrEmpty(contactFunctionCode))
                    sb.AppendFormat("<{0}>{1}</{0}>", "CONTACT_FUNCTION_CODE", contactFunctionCode);
                if (!String.IsNullOrEmpty(contactName))
                    sb.AppendFormat("<{0}>{1}</{0}>", "CONTACT_NAME", contactName);
                // Qualifier and number are checked on their own, so either one can appear in the
                // output without the other.
                if (!String.IsNullOrEmpty(communicationNumberQualifier))
                    sb.AppendFormat("<{0}>{1}</{0}>", "COMMUNICATION_NUMBER_QUALIFIER", communicationNumberQualifier);
                if (!String.IsNullOrEmpty(communicationNumber))
                    sb.AppendFormat("<{0}>{1}</{0}>", "COMMUNICATION_NUMBER", communicationNumber);
                if (!String.IsNullOrEmpty(communicationNumber2Qualifier))
                    sb.AppendFormat("<{0}>{1}</{0}>", "COMMUNICATION_NUMBER2_QUALIFIER", communicationNumber2Qualifier);
                if (!String.IsNullOrEmpty(communicationNumber2))
                    sb.AppendFormat("<{0}>{1}</{0}>", "COMMUNICATION_NUMBER2", communicationNumber2);
                if (!String.IsNullOrEmpty(communicationNumber3Qualifier))
                    sb.AppendFormat("<{0}>{1}</{0}>", "COMMUNICATION_NUMBER3_QUALIFIER", communicationNumber3Qualifier);
                if (!String.IsNullOrEmpty(communicationNumber3))
                    sb.AppendFormat("<{0}>{1}</{0}>", "COMMUNICATION_NUMBER3", communicationNumber3);
                if (!String.IsNullOrEmpty(contactInquiryReference))
                    sb.AppendFormat("<{0}>{1}</{0}>", "CONTACT_INQUIRY_REFERENCE", contactInquiryReference);

                // With nothing set, the result is the bare wrapper
                // "<COMMUNICATIONS_CONTACT></COMMUNICATIONS_CONTACT>", which is never empty.
                sb.Append("</COMMUNICATIONS_CONTACT>");
                return sb.ToString();
            }
        }

        /// <summary>
        /// Read fresh from the base helper on each access.
        /// </summary>
        public List<string> DataElements
        {
            get{return base.RetrieveProperties(this);}
        }
    
    }//end clas

}//end namespace
