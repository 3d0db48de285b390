/*
 * Holds four text values about an identification card and emits them inside an
 * <IDENTIFICATION_CARD> element. Fields start empty, properties pass values straight through, and
 * the XML getter writes only non-empty fields in a fixed order. DataElements returns whatever the
 * inherited RetrieveProperties produces for this instance.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
    [Serializable]
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    public class IDC : X12Item, iIDC
    {
        private string planCoverageDescription;
        private string typeCode;
        private string quantity;
        private string actionCode;

        /// <summary>
        /// All four fields default to string.Empty, so XML of a new instance is just the empty
        /// wrapper.
        /// </summary>
        public IDC()
        {
            this.planCoverageDescription = string.Empty;
            this.typeCode = string.Empty;
            this.quantity = string.Empty;
            this.actionCode = string.Empty;
        }

        public string PlanCoverageDescription
        {
            get { return this.planCoverageDescription; }
            set { this.planCoverageDescription = value; }
        }

        public string TypeCode
        {
            get { return this.typeCode; }
            set { this.typeCode = value; }
        }

        public string Quantity
        {
            get { return this.quantity; }
            set { this.quantity = value; }
        }

        public string ActionCode
        {
            get { return this.actionCode; }
            set { this.actionCode = value; }
        }

        public override string XML
        {
            get
            {
                // With only Quantity "2" set, the output is
                // "<IDENTIFICATION_CARD><QUANTITY>2</QUANTITY></IDENTIFICATION_CARD>".
                System.Text.StringBuilder s = new System.Text.StringBuilder("<IDENTIFICATION_CARD>");

                if (!string.IsNullOrEmpty(this.planCoverageDescription))
                    s.AppendFormat("<{0}>{1}</{0}>", "PLAN_COVERAGE_DESCRIPTION", this.planCoverageDescription);

                if (!string.IsNullOrEmpty(this.typeCode))
                    s.AppendFormat("<{0}>{1}</{0}>", "TYPE_CODE", this.typeCode);

                if (!string.IsNullOrEmpty(this.quantity))
                    s.AppendFormat("<{0}>{1}</{0}>", "QUANTITY", this.quantity);

                if (!string.IsNullOrEmpty(this.actionCode))
                    s.AppendFormat("<{0}>{1}</{0}>", "ACTION_CODE", this.actionCode);

                s.Append("</IDENTIFICATION_CARD>");

                return s.ToString();
            }
        }


        /// <summary>
        /// Recomputed on each read, since the expression body calls RetrieveProperties every time.
        /// </summary>
        public List<string> DataElements => RetrieveProperties(this);
    }
}
