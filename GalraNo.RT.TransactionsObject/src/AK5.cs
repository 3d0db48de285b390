using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary> AK5 Class </summary>
    /// <remarks>This class contains the methods, properties and members of an AK5 (segment) that is required for processing.</remarks>
    [Serializable]
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    public class AK5 : X12Item, iAK5
    {
        #region Local Variable declaration
        /// <summary>
        /// Every field starts empty so the trailer renders without child elements until values are
        /// set.
        /// </summary>
        private string transactionSetAcknowledgmentCode;
        private string transactionSetSyntaxErrorCode;
        private string transactionSetSyntaxErrorCode2;
        private string transactionSetSyntaxErrorCode3;
        private string transactionSetSyntaxErrorCode4;
        private string transactionSetSyntaxErrorCode5;
        #endregion

        #region Constructor

        /// <summary> Constructor </summary>
        /// <remarks>This constructor has no parameter. </remarks>
        public AK5()
        {
            transactionSetAcknowledgmentCode = string.Empty;
            transactionSetSyntaxErrorCode = string.Empty;
            transactionSetSyntaxErrorCode2 = string.Empty;
            transactionSetSyntaxErrorCode3 = string.Empty;
            transactionSetSyntaxErrorCode4 = string.Empty;
            transactionSetSyntaxErrorCode5 = string.Empty;
        }

        /// <summary> Constructor</summary>
        /// <remarks>This constructor has one parameter</remarks>
        /// <param name="rootParent" type='iX12item'>Parent object is required for identification</param>
        public AK5(iX12item rootParent)
            : base(rootParent)
        {
            // RootParent is set here besides being passed to the base constructor.
            RootParent = rootParent;
            transactionSetAcknowledgmentCode = string.Empty;
            transactionSetSyntaxErrorCode = string.Empty;
            transactionSetSyntaxErrorCode2 = string.Empty;
            transactionSetSyntaxErrorCode3 = string.Empty;
            transactionSetSyntaxErrorCode4 = string.Empty;
            transactionSetSyntaxErrorCode5 = string.Empty;
        }
        #endregion

        #region Public Properties
        ///<summary>TRANSACTION_SET_ACKNOWLEDGMENT_CODE</summary>
        /// <remarks>Code indicating accept or reject condition based on the syntax editing of the transaction set</remarks>
        public string TransactionSetAcknowledgmentCode
        {
            get { return transactionSetAcknowledgmentCode; }
            set { transactionSetAcknowledgmentCode = value; }
        }

        ///<summary>TRANSACTION_SET_SYNTAX_ERROR_CODE</summary>
        /// <remarks>Code indicating error found based upon syntax editing of the transaction set</remarks>
        public string TransactionSetSyntaxErrorCode
        {
            get { return transactionSetSyntaxErrorCode; }
            set { transactionSetSyntaxErrorCode = value; }
        }

        ///<summary>TRANSACTION_SET_SYNTAX_ERROR_CODE_2</summary>
        /// <remarks>Code indicating error found based upon syntax editing of the transaction set</remarks>
        public string TransactionSetSyntaxErrorCode2
        {
            get { return transactionSetSyntaxErrorCode2; }
            set { transactionSetSyntaxErrorCode2 = value; }
        }

        ///<summary>TRANSACTION_SET_SYNTAX_ERROR_CODE_3</summary>
        /// <remarks>Code indicating error found based upon syntax editing of the transaction set</remarks>
        public string TransactionSetSyntaxErrorCode3
        {
            get { return transactionSetSyntaxErrorCode3; }
            set { transactionSetSyntaxErrorCode3 = value; }
        }

        ///<summary>TRANSACTION_SET_SYNTAX_ERROR_CODE_4</summary>
        /// <remarks>Code indicating error found based upon syntax editing of the transaction set</remarks>
        public string TransactionSetSyntaxErrorCode4
        {
            get { return transactionSetSyntaxErrorCode4; }
            set { transactionSetSyntaxErrorCode4 = value; }
        }

        ///<summary>TRANSACTION_SET_SYNTAX_ERROR_CODE_5</summary>
        /// <remarks>Code indicating error found based upon syntax editing of the transaction set</remarks>
        public string TransactionSetSyntaxErrorCode5
        {
            get { return transactionSetSyntaxErrorCode5; }
            set { transactionSetSyntaxErrorCode5 = value; }
        }

        /// <summary>AK5 XML Property</summary>
        /// <remarks>This property returns the xml of the AK5 segment. </remarks>
        public override string XML
        {
            get
            {
                // Unlike the composites, this segment opens its own wrapping element, so the
                // result is never empty: an AK5 with no values still gives an empty
                // TRANSACTION_SET_RESPONSE_TRAILER pair.
                StringBuilder sb = new StringBuilder("<TRANSACTION_SET_RESPONSE_TRAILER>");

                // Only non-empty fields are written, in fixed order, acknowledgment code first and
                // then error codes one to five.
                if (!string.IsNullOrEmpty(transactionSetAcknowledgmentCode))
                {
                    // Values are not escaped, so markup characters inside a code corrupt the XML.
                    sb.AppendFormat("<{0}>{1}</{0}>", "TRANSACTION_SET_ACKNOWLEDGMENT_CODE", transactionSetAcknowledgmentCode);
                }
                if (!string.IsNullOrEmpty(transactionSetSyntaxErrorCode))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "TRANSACTION_SET_SYNTAX_ERROR_CODE", transactionSetSyntaxErrorCode);
                }
                if (!string.IsNullOrEmpty(transactionSetSyntaxErrorCode2))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "TRANSACTION_SET_SYNTAX_ERROR_CODE_2", transactionSetSyntaxErrorCode2);
                }
                if (!string.IsNullOrEmpty(transactionSetSyntaxErrorCode3))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "TRANSACTION_SET_SYNTAX_ERROR_CODE_3", transactionSetSyntaxErrorCode3);
                }
                if (!string.IsNullOrEmpty(transactionSetSyntaxErrorCode4))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "TRANSACTION_SET_SYNTAX_ERROR_CODE_4", transactionSetSyntaxErrorCode4);
                }
                if (!string.IsNullOrEmpty(transactionSetSyntaxErrorCode5))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "TRANSACTION_SET_SYNTAX_ERROR_CODE_5", transactionSetSyntaxErrorCode5);
                }

                // The closing tag must stay after all children or the fragment is not well formed.
                sb.Append("</TRANSACTION_SET_RESPONSE_TRAILER>");

                return sb.ToString();
            }
        }

        /// <summary>AK5 DATA ELEMENTS Property </summary>
        /// <remarks>This property returns list of data elements of the AK5 segment. </remarks>
        public List<string> DataElements
        {
            // Built from this instance on each read.
            get { return RetrieveProperties(this); }
        }
        #endregion
    }

    /// <summary> AK9 Class </summary>
    /// <remarks>This class contains the methods, properties and members of an AK9 (segment) that is required for processing.</remarks>
    [Serializable]
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    public class AK9 : X12Item, iAK9
    {
        #region Local Variable declaration
        /// <summary>
        /// The counts are held as strings, so nothing here checks that they are numeric or that
        /// accepted does not exceed received.
        /// </summary>
        private string functionalGroupAcknowledgeCode;
        private string numberOfTransactionSetsIncluded;
        private string numberOfReceivedTransactionSets;
        private string numberOfAcceptedTransactionSets;
        private string functionalGroupSyntaxErrorCode1;
        private string functionalGroupSyntaxErrorCode2;
        private string functionalGroupSyntaxErrorCode3;
        private string functionalGroupSyntaxErrorCode4;
        private string functionalGroupSyntaxErrorCode5;
        #endregion

        #region Constructor

        /// <summary> Constructor </summary>
        /// <remarks>This constructor has no parameter. </remarks>
        public AK9()
        {
            // All nine fields start empty so an unset AK9 renders only its wrapper.
            functionalGroupAcknowledgeCode = string.Empty;
            numberOfTransactionSetsIncluded = string.Empty;
            numberOfReceivedTransactionSets = string.Empty;
            numberOfAcceptedTransactionSets = string.Empty;
            functionalGroupSyntaxErrorCode1 = string.Empty;
            functionalGroupSyntaxErrorCode2 = string.Empty;
            functionalGroupSyntaxErrorCode3 = string.Empty;
            functionalGroupSyntaxErrorCode4 = string.Empty;
            functionalGroupSyntaxErrorCode5 = string.Empty;
        }

        /// <summary> Constructor</summary>
        /// <remarks>This constructor has one parameter</remarks>
        /// <param name="rootParent" type='iX12item'>Parent object is required for identification</param>
        public AK9(iX12item rootParent)
            : base(rootParent)
        {
            // RootParent is set here besides being passed to the base constructor.
            RootParent = rootParent;
            functionalGroupAcknowledgeCode = string.Empty;
            numberOfTransactionSetsIncluded = string.Empty;
            numberOfReceivedTransactionSets = string.Empty;
            numberOfAcceptedTransactionSets = string.Empty;
            functionalGroupSyntaxErrorCode1 = string.Empty;
            functionalGroupSyntaxErrorCode2 = string.Empty;
            functionalGroupSyntaxErrorCode3 = string.Empty;
            functionalGroupSyntaxErrorCode4 = string.Empty;
            functionalGroupSyntaxErrorCode5 = string.Empty;
        }

        #endregion

        #region Public Properties
        ///<summary>FUNCTIONAL_GROUP_ACKNOWLEDGE_CODE</summary>
        ///<remarks>Code indicating accept or reject condition based on the syntax edits of the functional group</remarks>
        public string FunctionalGroupAcknowledgeCode
        {
            get { return functionalGroupAcknowledgeCode; }
            set { functionalGroupAcknowledgeCode = value; }
        }

        ///<summary>NUMBER_OF_TRANSACTION_SETS_INCLUDED</summary>
        ///<remarks>Count of the Transaction Sets (ST-SE) included in the functional group (GS-GE) </remarks>
        public string NumberOfTransactionSetsIncluded
        {
            get { return numberOfTransactionSetsIncluded; }
            set { numberOfTransactionSetsIncluded = value; }
        }

        ///<summary>NUMBER_OF_RECEIVED_TRANSACTION_SETS</summary>
        ///<remarks>Number of Transaction Sets received. This count includes both accepted and rejected sets</remarks>
        public string NumberOfReceivedTransactionSets
        {
            get { return numberOfReceivedTransactionSets; }
            set { numberOfReceivedTransactionSets = value; }
        }

        ///<summary>NUMBER_OF_ACCEPTED_TRANSACTION_SETS</summary>
        ///<remarks>Number of accepted Transaction Sets in this functional group</remarks>
        public string NumberOfAcceptedTransactionSets
        {
            get { return numberOfAcceptedTransactionSets; }
            set { numberOfAcceptedTransactionSets = value; }
        }

        ///<summary>FUNCTIONAL_GROUP_SYNTAX_ERROR_CODE_1</summary>
        ///<remarks>Code indicating error found based upon syntax editing of the functional group</remarks>
        public string FunctionalGroupSyntaxErrorCode1
        {
            get { return functionalGroupSyntaxErrorCode1; }
            set { functionalGroupSyntaxErrorCode1 = value; }
        }

        ///<summary>FUNCTIONAL_GROUP_SYNTAX_ERROR_CODE_2</summary>
        ///<remarks>Code indicating error found based upon syntax editing of the functional group</remarks>
        public string FunctionalGroupSyntaxErrorCode2
        {
            get { return functionalGroupSyntaxErrorCode2; }
            set { functionalGroupSyntaxErrorCode2 = value; }
        }

        ///<summary>FUNCTIONAL_GROUP_SYNTAX_ERROR_CODE_3</summary>
        ///<remarks>Code indicating error found based upon syntax editing of the functional group</remarks>
        public string FunctionalGroupSyntaxErrorCode3
        {
            get { return functionalGroupSyntaxErrorCode3; }
            set { functionalGroupSyntaxErrorCode3 = value; }
        }

        ///<summary>FUNCTIONAL_GROUP_SYNTAX_ERROR_CODE_4</summary>
        ///<remarks>Code indicating error found based upon syntax editing of the functional group</remarks>
        public string FunctionalGroupSyntaxErrorCode4
        {
            get { return functionalGroupSyntaxErrorCode4; }
            set { functionalGroupSyntaxErrorCode4 = value; }
        }

        ///<summary>FUNCTIONAL_GROUP_SYNTAX_ERROR_CODE_5</summary>
        ///<remarks>Code indicating error found based upon syntax editing of the functional group</remarks>
        public string FunctionalGroupSyntaxErrorCode5
        {
            get { return functionalGroupSyntaxErrorCode5; }
            set { functionalGroupSyntaxErrorCode5 = value; }
        }

        /// <summary>AK9 XML Property</summary>
        /// <remarks>This property returns the xml of the AK9 segment. </remarks>
        public override string XML
        {
            get
            {
                // The wrapper element is always written, so an AK9 with nothing set still gives an
                // empty FUNCTIONAL_GROUP_RESPONSE_TRAILER pair.
                StringBuilder sb = new StringBuilder("<FUNCTIONAL_GROUP_RESPONSE_TRAILER>");

                if (!string.IsNullOrEmpty(functionalGroupAcknowledgeCode))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "FUNCTIONAL_GROUP_ACKNOWLEDGE_CODE", functionalGroupAcknowledgeCode);
                }
                if (!string.IsNullOrEmpty(numberOfTransactionSetsIncluded))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "NUMBER_OF_TRANSACTION_SETS_INCLUDED", numberOfTransactionSetsIncluded);
                }
                // This check and the append read the public property rather than the field, so the
                // result depends on the property getter staying a plain pass-through.
                if (!string.IsNullOrEmpty(NumberOfReceivedTransactionSets))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "NUMBER_OF_RECEIVED_TRANSACTION_SETS", NumberOfReceivedTransactionSets);
                }
                if (!string.IsNullOrEmpty(numberOfAcceptedTransactionSets))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "NUMBER_OF_ACCEPTED_TRANSACTION_SETS", numberOfAcceptedTransactionSets);
                }
                // Error codes are written in order one to five, each only when it holds text.
                if (!string.IsNullOrEmpty(functionalGroupSyntaxErrorCode1))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "FUNCTIONAL_GROUP_SYNTAX_ERROR_CODE_1", functionalGroupSyntaxErrorCode1);
                }
                if (!string.IsNullOrEmpty(functionalGroupSyntaxErrorCode2))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "FUNCTIONAL_GROUP_SYNTAX_ERROR_CODE_2", functionalGroupSyntaxErrorCode2);
                }
                if (!string.IsNullOrEmpty(functionalGroupSyntaxErrorCode3))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "FUNCTIONAL_GROUP_SYNTAX_ERROR_CODE_3", functionalGroupSyntaxErrorCode3);
                }
                if (!string.IsNullOrEmpty(functionalGroupSyntaxErrorCode4))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "FUNCTIONAL_GROUP_SYNTAX_ERROR_CODE_4", functionalGroupSyntaxErrorCode4);
                }
                if (!string.IsNullOrEmpty(functionalGroupSyntaxErrorCode5))
                {
                    // Values are not escaped, so markup characters in a code corrupt the XML.
                    sb.AppendFormat("<{0}>{1}</{0}>", "FUNCTIONAL_GROUP_SYNTAX_ERROR_CODE_5", functionalGroupSyntaxErrorCode5);
                }

                // Closing tag comes last so every child element sits inside the trailer.
                sb.Append("</FUNCTIONAL_GROUP_RESPONSE_TRAILER>");

                return sb.ToString();
            }
        }

        /// <summary>AK9 DATA ELEMENTS Property </summary>
        /// <remarks>This property returns list of data elements of the AK9 segment. </remarks>
        public List<string> DataElements
        {
            get { return RetrieveProperties(this); }
        }
        #endregion
    }
}
