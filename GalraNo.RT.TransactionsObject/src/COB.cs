using System;
using System.Runtime.InteropServices;
using System.Collections.Generic;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>Segment COB - Coordination of Benefits - To specify coordination of benefits information.</summary>
    [ComVisible(true), ClassInterface(ClassInterfaceType.None), Serializable]
    public class COB: X12Item, iCOB
    {
        /// <summary>
        /// The three fields start empty, so XML emits only the ones that have been set.
        /// </summary>
        private string payerResponsibilitySequenceNumberCode;
        private string groupOrPolicyNumber;
        private string code;
        /// <summary>
        /// Constructs a new instance of the COB object.
        /// </summary>
        public COB()
        {
            payerResponsibilitySequenceNumberCode = string.Empty;
            groupOrPolicyNumber = string.Empty;
            code = string.Empty;
        }
        /// <summary>
        /// Gets or sets The Payer Responsibility Sequence Number Code.
        /// </summary>
        public string PayerResponsibilitySequenceNumberCode { get { return payerResponsibilitySequenceNumberCode; } set { payerResponsibilitySequenceNumberCode = value; } }

        /// <summary>
        /// Gets or sets The Group or Policy Number.
        /// </summary>
        public string GroupOrPolicyNumber { get { return groupOrPolicyNumber; } set { groupOrPolicyNumber = value; } }

        /// <summary>
        /// Gets or sets The Code.
        /// </summary>
        public string Code { get { return code; } set { code = value; } }
        /// <summary>
        ///  Gets a XML Serialized object.
        /// </summary>
        public override string XML
        {
            // Null and empty fields both produce no element. A fresh instance yields only the
            // COORDINATION_OF_BENEFITS wrapper.
            get
            {
                // The wrapper opens here and closes after the last field, with the children in
                // between in declaration order.
                StringBuilder x = new StringBuilder("<COORDINATION_OF_BENEFITS>");
                if (!string.IsNullOrEmpty(payerResponsibilitySequenceNumberCode))
                    x.AppendFormat("<{0}>{1}</{0}>", "PAYER_RESPONSIBILITY_SEQUENCE_NUMBER_CODE", payerResponsibilitySequenceNumberCode);
                if (!string.IsNullOrEmpty(groupOrPolicyNumber))
                    x.AppendFormat("<{0}>{1}</{0}>", "GROUP_OR_POLICY_NUMBER", groupOrPolicyNumber);
                if (!string.IsNullOrEmpty(code))
                    x.AppendFormat("<{0}>{1}</{0}>", "CODE", code);
                x.Append("</COORDINATION_OF_BENEFITS>");
                return x.ToString();
            }
        }
        /// <summary>
        /// Gets the data elements for this segment - used at runtime for reflection.
        /// </summary>
        public List<string> DataElements
        {
            get
            {
                // The list is built from this instance's properties on each read.
                return RetrieveProperties(this);
            }
            
        }
    }
}
