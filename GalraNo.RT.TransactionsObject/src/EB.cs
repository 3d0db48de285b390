/*
 * Holds the thirteen parts of an eligibility or benefit information segment, twelve strings and
 * one C003 composite, and turns them into nested XML through the XML property. Every string starts
 * empty and every setter stores its value unchanged, so an element appears in the output only
 * after a caller assigns a non-empty value. XML walks the fields in a fixed order and escapes each
 * string with SecurityElement.Escape. It then embeds the composite's own XML last. DataElements
 * passes the whole instance to RetrieveProperties.
 */
using System;
using System.Text;
using System.Security;
using System.Collections.Generic;
using System.Runtime.InteropServices;


namespace GalraNo.RT.TransactionsObject
{
    [Serializable]
    [ClassInterface(ClassInterfaceType.None)]
    [ComVisible(true)]
    public class EB : X12Item , iEB
    {
        /// <summary>
        /// Written as the first child element, which reuses the segment's own tag name.
        /// </summary>
        private string eligibilityOrBenefitInformation;
        private string coverageLevelCode;
        private string serviceTypeCode;
        private string insuranceTypeCode;
        private string planCoverageDescription;
        private string timePeriodQualifier;
        private string monetaryAmount;
        private string percent;
        private string quantityQualifier;
        private string quantity;
        /// <summary>
        /// The two yes/no codes are separate values. They are written as
        /// YES_NO_CONDITION_OR_RESPONSE_CODE1 and then YES_NO_CONDITION_OR_RESPONSE_CODE2.
        /// </summary>
        private string yesNoConditionOrResponseCode1;
        private string yesNoConditionOrResponseCode2;
        /// <summary>
        ///  To identify a licensed product or a procedure
        /// </summary>
        private C003 compositeMedicalProcedureIdentifier;
        
        /// <summary>
        /// Strings are set to empty rather than left null, and a C003 is created, so XML can read
        /// compositeMedicalProcedureIdentifier.XML on a fresh instance.
        /// </summary>
        public EB()
        {
            eligibilityOrBenefitInformation = string.Empty;
            coverageLevelCode = string.Empty;
            serviceTypeCode = string.Empty;
            insuranceTypeCode = string.Empty;
            planCoverageDescription = string.Empty;
            timePeriodQualifier = string.Empty;
            monetaryAmount = string.Empty;
            percent = string.Empty;
            quantityQualifier = string.Empty;
            quantity = string.Empty;
            yesNoConditionOrResponseCode1 = string.Empty;
            yesNoConditionOrResponseCode2 = string.Empty;
            // XML dereferences this object without a null check, so it must stay non-null.
            // Assigning null through CompositeMedicalProcedureIdentifier makes the next XML read
            // throw NullReferenceException.
            compositeMedicalProcedureIdentifier = new C003();
        }

        /// <summary>
        ///Code identifying the specific eligibility or benefit information
        /// </summary>
        public string EligibilityOrBenefitInformation
        {
            get { return eligibilityOrBenefitInformation; }
            set { eligibilityOrBenefitInformation = value; }
        }
        /// <summary>
        ///Code representing the type of level of coverage
        /// </summary>
        public string CoverageLevelCode
        {
            get { return coverageLevelCode; }
            set { coverageLevelCode = value; }
        }
        /// <summary>
        ///Code identifying the type of service
        /// </summary>
        public string ServiceTypeCode
        {
            get { return serviceTypeCode; }
            set { serviceTypeCode = value; }
        }
        /// <summary>
        ///Code identifying the type of insurance
        /// </summary>
        public string InsuranceTypeCode
        {
            get { return insuranceTypeCode; }
            set { insuranceTypeCode = value; }
        }
        /// <summary>
        ///Description of the health plan coverage
        /// </summary>
        public string PlanCoverageDescription
        {
            get { return planCoverageDescription; }
            set { planCoverageDescription = value; }
        }
        /// <summary>
        ///Code identifying the time frame for active coverage
        /// </summary>
        public string TimePeriodQualifier
        {
            get { return timePeriodQualifier; }
            set { timePeriodQualifier = value; }
        }
        /// <summary>
        ///Monetary amount
        /// </summary>
        public string MonetaryAmount
        {
            get { return monetaryAmount; }
            set { monetaryAmount = value; }
        }
        /// <summary>
        ///Percentage expressed as a whole number. (10% would be 10)
        /// </summary>
        public string Percent
        {
            get { return percent; }
            // Stored as given, with no parsing or range check. Values such as "10" or "10.5" are
            // written out exactly as stored, after escaping.
            set { percent = value; }
        }
        /// <summary>
        ///Code specifying the type of quantity
        /// </summary>
        public string QuantityQualifier
        {
            get { return quantityQualifier; }
            set { quantityQualifier = value; }
        }
        /// <summary>
        ///Numeric value of quantity
        /// </summary>
        public string Quantity
        {
            get { return quantity; }
            set { quantity = value; }
        }
        /// <summary>
        ///Code indicating a Yes or No condition or response
        /// </summary>
        public string YesNoConditionOrResponseCode1
        {
            get { return yesNoConditionOrResponseCode1; }
            set { yesNoConditionOrResponseCode1 = value; }
        }
        /// <summary>
        ///Code indicating a Yes or No condition or response
        /// </summary>
        public string YesNoConditionOrResponseCode2
        {
            get { return yesNoConditionOrResponseCode2; }
            set { yesNoConditionOrResponseCode2 = value; }
        }
        /// <summary>
        /// To identify a licensed product or a procedure.
        /// </summary>
        public C003 CompositeMedicalProcedureIdentifier
        {
            get { return compositeMedicalProcedureIdentifier; }
            set { compositeMedicalProcedureIdentifier = value; }
        }

        /// <summary>
        /// Builds the string on every read with nothing cached, so property changes show up on the
        /// next read. Null and empty strings are both skipped, so setting a property to null drops
        /// its element instead of throwing. With only serviceTypeCode = "30" set, the output starts
        /// &lt;ELIGIBILITY_OR_BENEFIT_INFORMATION&gt;&lt;SERVICE_TYPE_CODE&gt;30&lt;/SERVICE_TYPE_CODE&gt;
        /// and continues with whatever the C003 part adds.
        /// </summary>
        public override string XML
        {
            get
            {
                StringBuilder builder = new StringBuilder("<ELIGIBILITY_OR_BENEFIT_INFORMATION>");
                if (!string.IsNullOrEmpty(eligibilityOrBenefitInformation))
                {
                    // The wrapper and this child share one tag name, so a value of 1 yields
                    // <ELIGIBILITY_OR_BENEFIT_INFORMATION><ELIGIBILITY_OR_BENEFIT_INFORMATION>1</ELIGIBILITY_OR_BENEFIT_INFORMATION>…,
                    // and readers must tell the two apart by depth. Escape replaces <, >, &, " and
                    // ' with entities, so A&B is written as A&amp;B.
                    builder.AppendFormat("<{0}>{1}</{0}>", "ELIGIBILITY_OR_BENEFIT_INFORMATION", SecurityElement.Escape(eligibilityOrBenefitInformation));
                }
                if (!string.IsNullOrEmpty(coverageLevelCode))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "COVERAGE_LEVEL_CODE", SecurityElement.Escape(coverageLevelCode));
                }
                if (!string.IsNullOrEmpty(serviceTypeCode))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "SERVICE_TYPE_CODE", SecurityElement.Escape(serviceTypeCode));
                }
                if (!string.IsNullOrEmpty(insuranceTypeCode))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "INSURANCE_TYPE_CODE", SecurityElement.Escape(insuranceTypeCode));
                }
                if (!string.IsNullOrEmpty(planCoverageDescription))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "PLAN_COVERAGE_DESCRIPTION", SecurityElement.Escape(planCoverageDescription));
                }
                if (!string.IsNullOrEmpty(timePeriodQualifier))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "TIME_PERIOD_QUALIFIER", SecurityElement.Escape(timePeriodQualifier));
                }
                if (!string.IsNullOrEmpty(monetaryAmount))
                {
                    // The amount is treated as text, not a number, so "12.50" comes out exactly as
                    // stored.
                    builder.AppendFormat("<{0}>{1}</{0}>", "MONETARY_AMOUNT", SecurityElement.Escape(monetaryAmount));
                }
                if (!string.IsNullOrEmpty(percent))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "PERCENT", SecurityElement.Escape(percent));
                }
                if (!string.IsNullOrEmpty(quantityQualifier))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "QUANTITY_QUALIFIER", SecurityElement.Escape(quantityQualifier));
                }
                if (!string.IsNullOrEmpty(quantity))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "QUANTITY", SecurityElement.Escape(quantity));
                }
                if (!string.IsNullOrEmpty(yesNoConditionOrResponseCode1))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "YES_NO_CONDITION_OR_RESPONSE_CODE1", SecurityElement.Escape(yesNoConditionOrResponseCode1));
                }
                if (!string.IsNullOrEmpty(yesNoConditionOrResponseCode2))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "YES_NO_CONDITION_OR_RESPONSE_CODE2", SecurityElement.Escape(yesNoConditionOrResponseCode2));
                }
                // C003.XML is read twice, once for the test and once for the value. Its markup is
                // inserted without Escape, which would otherwise turn its tags into &lt;…&gt;
                // text.
                if (!string.IsNullOrEmpty(compositeMedicalProcedureIdentifier.XML))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "COMPOSITE_MEDICAL_PROCEDURE_IDENTIFIER", compositeMedicalProcedureIdentifier.XML);
                }
                // The closing tag is always appended, so even an instance with nothing set returns
                // a non-empty string.
                builder.Append("</ELIGIBILITY_OR_BENEFIT_INFORMATION>");
                return builder.ToString();
            }
        }

        public System.Collections.Generic.List<string> DataElements
        {
            get
            {
                // Delegates entirely to RetrieveProperties, passing this instance; nothing in this
                // class shapes the list.
                return RetrieveProperties(this);
            }
        }
    }
}
