/*
 * Models a health coverage segment as eleven independent string fields and turns them into XML
 * through the XML property. Each field starts as an empty string, and each setter stores its value
 * as given with no validation. XML visits the fields in a fixed order and writes a child element
 * only for non-empty values. These sit inside a HEALTH_COVERAGE wrapper that is always present.
 * DataElements forwards the instance to RetrieveProperties.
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
    public class HD : X12Item, iHD
    {
        private string maintenanceTypeCode;
        private string maintenanceReasonCode;
        private string insuranceLineCode;
        private string planCoverageDescription;
        private string coverageLevelCode;
        /// <summary>
        /// Both counts are strings, so any text is kept as is. They are written as COUNT1 and then
        /// COUNT2.
        /// </summary>
        private string count1;
        private string count2;
        private string underwritingDecisionCode;
        /// <summary>
        /// responseCode and responseCode2 are separate values. responseCode is written before
        /// DRUG_HOUSE_CODE and responseCode2 after it.
        /// </summary>
        private string responseCode;
        private string drugHouseCode;
        private string responseCode2;


        /// <summary>
        /// Empty strings rather than nulls mean a fresh instance renders as just
        /// &lt;HEALTH_COVERAGE&gt;&lt;/HEALTH_COVERAGE&gt;.
        /// </summary>
        public HD()
        {
            maintenanceTypeCode = string.Empty;
            maintenanceReasonCode = string.Empty;
            insuranceLineCode = string.Empty;
            planCoverageDescription = string.Empty;
            coverageLevelCode = string.Empty;
            count1 = string.Empty;
            count2 = string.Empty;
            underwritingDecisionCode = string.Empty;
            responseCode = string.Empty;
            drugHouseCode = string.Empty;
            responseCode2 = string.Empty;
        }

        public string MaintenanceTypeCode
        {
            get { return maintenanceTypeCode; }
            set { maintenanceTypeCode = value; }
        }
        public string MaintenanceReasonCode
        {
            get { return maintenanceReasonCode; }
            set { maintenanceReasonCode = value; }
        }
        public string InsuranceLineCode
        {
            get { return insuranceLineCode; }
            set { insuranceLineCode = value; }
        }
        public string PlanCoverageDescription
        {
            get { return planCoverageDescription; }
            set { planCoverageDescription = value; }
        }
        public string CoverageLevelCode
        {
            get { return coverageLevelCode; }
            set { coverageLevelCode = value; }
        }
        public string Count1
        {
            get { return count1; }
            set { count1 = value; }
        }
        public string Count2
        {
            get { return count2; }
            set { count2 = value; }
        }
        public string UnderwritingDecisionCode
        {
            get { return underwritingDecisionCode; }
            set { underwritingDecisionCode = value; }
        }
        public string ResponseCode
        {
            get { return responseCode; }
            set { responseCode = value; }
        }
        public string DrugHouseCode
        {
            get { return drugHouseCode; }
            set { drugHouseCode = value; }
        }
        public string ResponseCode2
        {
            get { return responseCode2; }
            set { responseCode2 = value; }
        }


        /// <summary>
        /// Output order comes from the sequence of if-blocks below, not from the order in which
        /// properties were set, so moving a block changes element order for every consumer. With
        /// coverageLevelCode = "B" and maintenanceTypeCode = "A", the result is
        /// &lt;HEALTH_COVERAGE&gt;&lt;MAINTENANCE_TYPE_CODE&gt;A&lt;/MAINTENANCE_TYPE_CODE&gt;&lt;COVERAGE_LEVEL_CODE&gt;B&lt;/COVERAGE_LEVEL_CODE&gt;&lt;/HEALTH_COVERAGE&gt;.
        /// </summary>
        public override string XML
        {
            get
            {
                StringBuilder builder = new StringBuilder("<HEALTH_COVERAGE>");
                // A property set to null is skipped here just like an empty one, so no check
                // throws. Non-empty values go between the tags exactly as stored.
                if (!string.IsNullOrEmpty(maintenanceTypeCode))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "MAINTENANCE_TYPE_CODE", maintenanceTypeCode);
                }
                if (!string.IsNullOrEmpty(maintenanceReasonCode))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "MAINTENANCE_REASON_CODE", maintenanceReasonCode);
                }
                if (!string.IsNullOrEmpty(insuranceLineCode))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "INSURANCE_LINE_CODE", insuranceLineCode);
                }
                if (!string.IsNullOrEmpty(planCoverageDescription))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "PLAN_COVERAGE_DESCRIPTION", planCoverageDescription);
                }
                if (!string.IsNullOrEmpty(coverageLevelCode))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "COVERAGE_LEVEL_CODE", coverageLevelCode);
                }
                if (!string.IsNullOrEmpty(count1))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "COUNT1", count1);
                }
                if (!string.IsNullOrEmpty(count2))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "COUNT2", count2);
                }
                if (!string.IsNullOrEmpty(underwritingDecisionCode))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "UNDERWRITING_DECISION_CODE", underwritingDecisionCode);
                }
                if (!string.IsNullOrEmpty(responseCode))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "RESPONSE_CODE", responseCode);
                }
                if (!string.IsNullOrEmpty(drugHouseCode))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "DRUG_HOUSE_CODE", drugHouseCode);
                }
                // The last optional element. Anything added after it in the field list must also
                // be added here to appear in the output.
                if (!string.IsNullOrEmpty(responseCode2))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "RESPONSE_CODE2", responseCode2);
                }
                builder.Append("</HEALTH_COVERAGE>");
                return builder.ToString();
            }
        }

        public System.Collections.Generic.List<string> DataElements
        {
            get
            {
                // Returns whatever RetrieveProperties builds from this instance; nothing in this
                // class filters or orders that list.
                return RetrieveProperties(this);
            }
        }
    }
}
