/*
 * Stores seven health-related text values and turns them into a <HEALTH> XML fragment. The
 * constructor starts each field empty, and each property reads or writes its field as given. The
 * XML getter checks each field in declaration order and writes an element only for non-empty
 * values. Height and both weights are kept as strings, so no numeric or unit check happens here,
 * and DataElements delegates to the inherited RetrieveProperties.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// With ClassInterface None, COM callers see this class only through iHLH.
    /// </summary>
    [Serializable]
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    public class HLH : X12Item, iHLH
    {
        private string healthRelatedCode;
        private string height;
        private string weight;
        private string weight2;
        private string description;
        private string currentHealthConditionCode;
        private string description2;

        /// <summary>
        /// Empty-string defaults mean a freshly built instance reports no data and produces only
        /// the wrapper element in XML.
        /// </summary>
        public HLH()
        {
            this.healthRelatedCode = string.Empty;
            this.height = string.Empty;
            this.weight = string.Empty;
            this.weight2 = string.Empty;
            this.description = string.Empty;
            this.currentHealthConditionCode = string.Empty;
            this.description2 = string.Empty;
        }

        public string HealthRelatedCode
        {
            get { return this.healthRelatedCode; }
            set { this.healthRelatedCode = value; }
        }

        public string Height
        {
            get { return this.height; }
            set { this.height = value; }
        }

        public string Weight
        {
            get { return this.weight; }
            set { this.weight = value; }
        }

        public string Weight2
        {
            get { return this.weight2; }
            set { this.weight2 = value; }
        }

        public string Description
        {
            get { return this.description; }
            set { this.description = value; }
        }

        public string CurrentHealthConditionCode
        {
            get { return this.currentHealthConditionCode; }
            set { this.currentHealthConditionCode = value; }
        }

        public string Description2
        {
            get { return this.description2; }
            set { this.description2 = value; }
        }

        public override string XML
        {
            get
            {
                // Element order is fixed by the order of the checks below, not by the order in
                // which properties were set. With Height "70" and Weight "150" and the rest empty,
                // the result is "<HEALTH><HEIGHT>70</HEIGHT><WEIGHT>150</WEIGHT></HEALTH>".
                System.Text.StringBuilder s = new System.Text.StringBuilder("<HEALTH>");

                if (!string.IsNullOrEmpty(this.healthRelatedCode))
                    s.AppendFormat("<{0}>{1}</{0}>", "HEALTH_RELATED_CODE", this.healthRelatedCode);

                if (!string.IsNullOrEmpty(this.height))
                    s.AppendFormat("<{0}>{1}</{0}>", "HEIGHT", this.height);

                if (!string.IsNullOrEmpty(this.weight))
                    s.AppendFormat("<{0}>{1}</{0}>", "WEIGHT", this.weight);

                // WEIGHT2 and DESCRIPTION2 are tested independently of WEIGHT and DESCRIPTION. A
                // second value can therefore appear even when its first counterpart is empty.
                if (!string.IsNullOrEmpty(this.weight2))
                    s.AppendFormat("<{0}>{1}</{0}>", "WEIGHT2", this.weight2);

                if (!string.IsNullOrEmpty(this.description))
                    s.AppendFormat("<{0}>{1}</{0}>", "DESCRIPTION", this.description);

                if (!string.IsNullOrEmpty(this.currentHealthConditionCode))
                    s.AppendFormat("<{0}>{1}</{0}>", "CURRENT_HEALTH_CONDITION_CODE", this.currentHealthConditionCode);

                if (!string.IsNullOrEmpty(this.description2))
                    s.AppendFormat("<{0}>{1}</{0}>", "DESCRIPTION2", this.description2);

                s.Append("</HEALTH>");

                return s.ToString();
            }
        }


        /// <summary>
        /// Recomputed on every read, because the expression body calls RetrieveProperties each
        /// time.
        /// </summary>
        public List<string> DataElements => RetrieveProperties(this);
    }
}
