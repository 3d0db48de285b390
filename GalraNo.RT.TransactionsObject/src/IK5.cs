using System;
using System.Pegasus.Common;
using System.Pegasus.Common.Object;
using System.Runtime.InteropServices;
using System.Xml.Serialization;
using System.Collections.Generic;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Transaction Set Response Trailer ([Error Identification])
    ///
    /// 1) This IK5 segment is used to provide transaction set status.
    /// 2) The header segment is mandatory and must be sent. This segment contains the acknowledgment code indicating the findings of the validation test and may contain up to five error codes.
    /// </summary>
    [Serializable()]
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    public class IK5 : X12Item, iIK5
    {
        #region Private Properties

        private string transactionSetAcknowledgmentCode;
        private string implementationTransactionSetSyntaxErrorCode;
        private string implementationTransactionSetSyntaxErrorCode2;
        private string implementationTransactionSetSyntaxErrorCode3;
        private string implementationTransactionSetSyntaxErrorCode4;
        private string implementationTransactionSetSyntaxErrorCode5;
        #endregion

        #region Constructor

        /// <summary>
        /// All six codes start empty, so an unset code is left out of the XML rather than written
        /// as an empty tag.
        /// </summary>
        public IK5()
        {
            transactionSetAcknowledgmentCode = string.Empty;
            implementationTransactionSetSyntaxErrorCode = string.Empty;
            implementationTransactionSetSyntaxErrorCode2 = string.Empty;
            implementationTransactionSetSyntaxErrorCode3 = string.Empty;
            implementationTransactionSetSyntaxErrorCode4 = string.Empty;
            implementationTransactionSetSyntaxErrorCode5 = string.Empty;
        }
        #endregion

        #region Public Properties
        /// <summary>
        /// Format: A1
        /// Min Length: 1
        /// Max Length: 1
        /// Valid Values Transaction Set Acknowledgment Code (ID 717)
        /// **REQUIRED
        /// </summary>
        public String TransactionSetAcknowledgmentCode
        {
            // Nothing here checks the one-character length given above. Any string is stored and
            // written out as is.
            get { return transactionSetAcknowledgmentCode; }
            set { transactionSetAcknowledgmentCode = value; }
        }

        /// <summary>
        /// Format: ID
        /// Min Length: 2
        /// Max Length: 3
        /// Implementation Transaction Set Syntax Error Code (ID 618)
        /// </summary>
        public String ImplementationTransactionSetSyntaxErrorCode
        {
            // The five error-code properties are independent. Setting code 3 without codes 1 and 2
            // still writes only code 3, because nothing checks that they are filled in sequence.
            get { return implementationTransactionSetSyntaxErrorCode; }
            set { implementationTransactionSetSyntaxErrorCode = value; }
        }

        /// <summary>
        /// Format: ID
        /// Min Length: 2
        /// Max Length: 3
        /// Implementation Transaction Set Syntax Error Code2 (ID 618)
        /// </summary>
        public String ImplementationTransactionSetSyntaxErrorCode2
        {
            get { return implementationTransactionSetSyntaxErrorCode2; }
            set { implementationTransactionSetSyntaxErrorCode2 = value; }
        }

        /// <summary>
        /// Format: ID
        /// Min Length: 2
        /// Max Length: 3
        /// Implementation Transaction Set Syntax Error Code3 (ID 618)
        /// </summary>
        public String ImplementationTransactionSetSyntaxErrorCode3
        {
            get { return implementationTransactionSetSyntaxErrorCode3; }
            set { implementationTransactionSetSyntaxErrorCode3 = value; }
        }

        /// <summary>
        /// Format: ID
        /// Min Length: 2
        /// Max Length: 3
        /// Implementation Transaction Set Syntax Error Code4 (ID 618)
        /// </summary>
        public String ImplementationTransactionSetSyntaxErrorCode4
        {
            get { return implementationTransactionSetSyntaxErrorCode4; }
            set { implementationTransactionSetSyntaxErrorCode4 = value; }
        }

        /// <summary>
        /// Format: ID
        /// Min Length: 2
        /// Max Length: 3
        /// Implementation Transaction Set Syntax Error Code5 (ID 618)
        /// </summary>
        public String ImplementationTransactionSetSyntaxErrorCode5
        {
            get { return implementationTransactionSetSyntaxErrorCode5; }
            set { implementationTransactionSetSyntaxErrorCode5 = value; }
        }

        /// <summary>
        /// Builds the xml for this object
        /// </summary>
        public override string XML
        {
            // Builds the acknowledgment trailer in a fixed order: the acknowledgment code first,
            // then error codes 1 through 5. Null or empty codes are skipped, so there can be zero
            // to five error-code children.
            get
            {
                //start XML string and add main node for group
                StringBuilder xml = new StringBuilder("<TRANSACTION_SET_RESPONSE_TRAILER>");
                //add data elements and extended properties
                if (!String.IsNullOrEmpty(transactionSetAcknowledgmentCode))
                {
                    // The value is placed between the tags verbatim. Text containing markup
                    // characters passes through unchanged.
                    xml.AppendFormat("<{0}>{1}</{0}>", "TRANSACTION_SET_ACKNOWLEDGMENT_CODE", transactionSetAcknowledgmentCode);
                }
                if (!String.IsNullOrEmpty(implementationTransactionSetSyntaxErrorCode))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "IMPLEMENTATION_TRANSACTION_SET_SYNTAX_ERROR_CODE", implementationTransactionSetSyntaxErrorCode);
                }
                if (!String.IsNullOrEmpty(implementationTransactionSetSyntaxErrorCode2))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "IMPLEMENTATION_TRANSACTION_SET_SYNTAX_ERROR_CODE2", implementationTransactionSetSyntaxErrorCode2);
                }
                if (!String.IsNullOrEmpty(implementationTransactionSetSyntaxErrorCode3))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "IMPLEMENTATION_TRANSACTION_SET_SYNTAX_ERROR_CODE3", implementationTransactionSetSyntaxErrorCode3);
                }
                if (!String.IsNullOrEmpty(implementationTransactionSetSyntaxErrorCode4))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "IMPLEMENTATION_TRANSACTION_SET_SYNTAX_ERROR_CODE4", implementationTransactionSetSyntaxErrorCode4);
                }
                if (!String.IsNullOrEmpty(implementationTransactionSetSyntaxErrorCode5))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "IMPLEMENTATION_TRANSACTION_SET_SYNTAX_ERROR_CODE5", implementationTransactionSetSyntaxErrorCode5);
                }
                // Close main node
                xml.Append("</TRANSACTION_SET_RESPONSE_TRAILER>");

                // The closing tag is appended after every child, so the output is always a single
                // wrapper element, even when every field is empty.
                return xml.ToString();
            }
        }

        public List<string> DataElements
        {
            // Computed by the base-class helper on each access. It is not stored with the object.
            get { return RetrieveProperties(this); }
        }
        #endregion
    }
}
