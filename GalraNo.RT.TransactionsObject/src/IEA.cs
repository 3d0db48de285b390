/*
 * Holds the two values of an interchange trailer, a group count and a control number, both as
 * text. It renders them inside <INTERCHANGE_CONTROL_TRAILER>, writing each only when non-empty.
 * Nothing here compares the count or control number with any other record.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
    [Serializable]
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    public class IEA : X12Item, iIEA
    {
        private string numberOfIncludedFunctionalGroups;
        private string interchangeControlNumber;

        public IEA()
        {
            this.numberOfIncludedFunctionalGroups = string.Empty;
            this.interchangeControlNumber = string.Empty;
        }

        public string NumberOfIncludedFunctionalGroups
        {
            get { return this.numberOfIncludedFunctionalGroups; }
            set { this.numberOfIncludedFunctionalGroups = value; }
        }

        public string InterchangeControlNumber
        {
            get { return this.interchangeControlNumber; }
            set { this.interchangeControlNumber = value; }
        }

        public override string XML
        {
            get
            {
                // NumberOfIncludedFunctionalGroups "1" and InterchangeControlNumber "000000001"
                // give
                // "<INTERCHANGE_CONTROL_TRAILER><NUMBER_OF_INCLUDED_FUNCTIONAL_GROUPS>1</NUMBER_OF_INCLUDED_FUNCTIONAL_GROUPS><INTERCHANGE_CONTROL_NUMBER>000000001</INTERCHANGE_CONTROL_NUMBER></INTERCHANGE_CONTROL_TRAILER>".
                // Leading zeros survive because the values are strings.
                System.Text.StringBuilder s = new System.Text.StringBuilder("<INTERCHANGE_CONTROL_TRAILER>");

                if (!string.IsNullOrEmpty(this.numberOfIncludedFunctionalGroups))
                    s.AppendFormat("<{0}>{1}</{0}>", "NUMBER_OF_INCLUDED_FUNCTIONAL_GROUPS", this.numberOfIncludedFunctionalGroups);

                if (!string.IsNullOrEmpty(this.interchangeControlNumber))
                    s.AppendFormat("<{0}>{1}</{0}>", "INTERCHANGE_CONTROL_NUMBER", this.interchangeControlNumber);

                s.Append("</INTERCHANGE_CONTROL_TRAILER>");

                return s.ToString();
            }
        }


        /// <summary>
        /// Delegates to RetrieveProperties on every read.
        /// </summary>
        public List<string> DataElements => RetrieveProperties(this);
    }
}
