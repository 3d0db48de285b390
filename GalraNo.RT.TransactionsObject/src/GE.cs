/*
 * Models a functional group trailer as two strings, a count of transaction sets and a group
 * control number, and renders them as XML. Both start empty and the setters store values
 * unchanged. XML writes each one only when it is non-empty, count first.
 */
using System;
using System.Text;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
    [Serializable]
    [ClassInterface(ClassInterfaceType.None)]
    [ComVisible(true)]
    public class GE : X12Item, iGE
    {
        private string numberOfTransactionSetsIncluded;
        private string groupControlNumber;


        public GE()
        {
            // The count is kept as a string, so no numeric check occurs; "2" and "two" are both
            // accepted and written as given.
            numberOfTransactionSetsIncluded = string.Empty;
            groupControlNumber = string.Empty;
        }


        /// <summary>
        /// Total number of transaction sets included in the functional group or interchange (transmission) group terminated by the trailer containing this data element.
        /// </summary>
        public string NumberOfTransactionSetsIncluded
        {
            get { return numberOfTransactionSetsIncluded; }
            set { numberOfTransactionSetsIncluded = value; }
        }
        /// <summary>
        /// Assigned number originated and maintained by the sender.
        /// </summary>
        public string GroupControlNumber
        {
            get { return groupControlNumber; }
            set { groupControlNumber = value; }
        }

        public override string XML
        {
            get
            {
                StringBuilder builder = new StringBuilder("<FUNCTIONAL_GROUP_TRAILER>");
                if (!string.IsNullOrEmpty(numberOfTransactionSetsIncluded))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "NUMBER_OF_TRANSACTION_SETS_INCLUDED", numberOfTransactionSetsIncluded);
                }
                if (!string.IsNullOrEmpty(groupControlNumber))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "GROUP_CONTROL_NUMBER", groupControlNumber);
                }
                // The wrapper tags are always written, so a fresh instance yields
                // <FUNCTIONAL_GROUP_TRAILER></FUNCTIONAL_GROUP_TRAILER> rather than an empty
                // string.
                builder.Append("</FUNCTIONAL_GROUP_TRAILER>");
                return builder.ToString();
            }
        }


        public System.Collections.Generic.List<string> DataElements
        {
            get
            {
                return RetrieveProperties(this);
            }
        }
    }
}
