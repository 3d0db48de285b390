/*
 * Holds the seventeen text values of an insured-member record and serializes them as an
 * <INSURED_BENEFIT> XML fragment. The constructor sets every field to an empty string, and each
 * property reads or writes its field with no validation or parsing. The XML getter walks the
 * fields in declaration order and writes a child element only for non-empty ones, so the output
 * carries only what was set. Indicators, dates and codes are all kept as strings, and DataElements
 * hands the instance to the inherited RetrieveProperties.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// ClassInterface None means COM clients use this class only through iINS.
    /// </summary>
    [Serializable]
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    public class INS : X12Item, iINS
    {
        /// <summary>
        /// Every field, including the indicator and date fields, is a plain string. What a caller
        /// stores is exactly what appears in the XML.
        /// </summary>
        private string insuredIsSubscriber;
        private string individualRelationshipCode;
        private string maintenanceTypeCode;
        private string maintenanceReasonCode;
        private string benefitStatusCode;
        private string medicarePlanCode;
        private string cOBRAQualifyingEventCode;
        private string employmentStatusCode;
        private string studentStatusCode;
        private string handicapIndicator;
        private string dateQualifier;
        private string dateValue;
        private string confidentialityCode;
        private string cityName;
        private string stateOrProvinceName;
        private string countryCode;
        private string birthSequenceNumber;

        /// <summary>
        /// Starting every field empty keeps an unset value out of the XML and keeps the getters
        /// from returning null.
        /// </summary>
        public INS()
        {
            this.insuredIsSubscriber = string.Empty;
            this.individualRelationshipCode = string.Empty;
            this.maintenanceTypeCode = string.Empty;
            this.maintenanceReasonCode = string.Empty;
            this.benefitStatusCode = string.Empty;
            this.medicarePlanCode = string.Empty;
            this.cOBRAQualifyingEventCode = string.Empty;
            this.employmentStatusCode = string.Empty;
            this.studentStatusCode = string.Empty;
            this.handicapIndicator = string.Empty;
            this.dateQualifier = string.Empty;
            this.dateValue = string.Empty;
            this.confidentialityCode = string.Empty;
            this.cityName = string.Empty;
            this.stateOrProvinceName = string.Empty;
            this.countryCode = string.Empty;
            this.birthSequenceNumber = string.Empty;
        }

        /// <summary>
        /// This is text, not a boolean. Any stored string, such as "Y", is emitted verbatim.
        /// </summary>
        public string InsuredIsSubscriber
        {
            get { return this.insuredIsSubscriber; }
            set { this.insuredIsSubscriber = value; }
        }

        public string IndividualRelationshipCode
        {
            get { return this.individualRelationshipCode; }
            set { this.individualRelationshipCode = value; }
        }

        public string MaintenanceTypeCode
        {
            get { return this.maintenanceTypeCode; }
            set { this.maintenanceTypeCode = value; }
        }

        public string MaintenanceReasonCode
        {
            get { return this.maintenanceReasonCode; }
            set { this.maintenanceReasonCode = value; }
        }

        public string BenefitStatusCode
        {
            get { return this.benefitStatusCode; }
            set { this.benefitStatusCode = value; }
        }

        public string MedicarePlanCode
        {
            get { return this.medicarePlanCode; }
            set { this.medicarePlanCode = value; }
        }

        public string COBRAQualifyingEventCode
        {
            get { return this.cOBRAQualifyingEventCode; }
            set { this.cOBRAQualifyingEventCode = value; }
        }

        public string EmploymentStatusCode
        {
            get { return this.employmentStatusCode; }
            set { this.employmentStatusCode = value; }
        }

        public string StudentStatusCode
        {
            get { return this.studentStatusCode; }
            set { this.studentStatusCode = value; }
        }

        public string HandicapIndicator
        {
            get { return this.handicapIndicator; }
            set { this.handicapIndicator = value; }
        }

        public string DateQualifier
        {
            get { return this.dateQualifier; }
            set { this.dateQualifier = value; }
        }

        /// <summary>
        /// DateValue and DateQualifier are stored and emitted separately. Each appears in the XML
        /// only when it is itself non-empty, with no check that the two go together.
        /// </summary>
        public string DateValue
        {
            get { return this.dateValue; }
            set { this.dateValue = value; }
        }

        public string ConfidentialityCode
        {
            get { return this.confidentialityCode; }
            set { this.confidentialityCode = value; }
        }

        public string CityName
        {
            get { return this.cityName; }
            set { this.cityName = value; }
        }

        public string StateOrProvinceName
        {
            get { return this.stateOrProvinceName; }
            set { this.stateOrProvinceName = value; }
        }

        public string CountryCode
        {
            get { return this.countryCode; }
            set { this.countryCode = value; }
        }

        public string BirthSequenceNumber
        {
            get { return this.birthSequenceNumber; }
            set { this.birthSequenceNumber = value; }
        }

        public override string XML
        {
            get
            {
                // InsuredIsSubscriber "Y" and IndividualRelationshipCode "18", with the rest
                // empty, produce
                // "<INSURED_BENEFIT><INSURED_IS_SUBSCRIBER>Y</INSURED_IS_SUBSCRIBER><INDIVIDUAL_RELATIONSHIP_CODE>18</INDIVIDUAL_RELATIONSHIP_CODE></INSURED_BENEFIT>".
                System.Text.StringBuilder s = new System.Text.StringBuilder("<INSURED_BENEFIT>");

                // string.IsNullOrEmpty skips null and "" alike. A value of only spaces still
                // counts as present and is written.
                if (!string.IsNullOrEmpty(this.insuredIsSubscriber))
                    s.AppendFormat("<{0}>{1}</{0}>", "INSURED_IS_SUBSCRIBER", this.insuredIsSubscriber);

                if (!string.IsNullOrEmpty(this.individualRelationshipCode))
                    s.AppendFormat("<{0}>{1}</{0}>", "INDIVIDUAL_RELATIONSHIP_CODE", this.individualRelationshipCode);

                if (!string.IsNullOrEmpty(this.maintenanceTypeCode))
                    s.AppendFormat("<{0}>{1}</{0}>", "MAINTENANCE_TYPE_CODE", this.maintenanceTypeCode);

                if (!string.IsNullOrEmpty(this.maintenanceReasonCode))
                    s.AppendFormat("<{0}>{1}</{0}>", "MAINTENANCE_REASON_CODE", this.maintenanceReasonCode);

                if (!string.IsNullOrEmpty(this.benefitStatusCode))
                    s.AppendFormat("<{0}>{1}</{0}>", "BENEFIT_STATUS_CODE", this.benefitStatusCode);

                if (!string.IsNullOrEmpty(this.medicarePlanCode))
                    s.AppendFormat("<{0}>{1}</{0}>", "MEDICARE_PLAN_CODE", this.medicarePlanCode);

                // This tag is spelled C_O_B_R_A_QUALIFYING_EVENT_CODE, with an underscore between
                // each letter of the prefix, unlike the property name. Code that reads this XML
                // must use that exact spelling.
                if (!string.IsNullOrEmpty(this.cOBRAQualifyingEventCode))
                    s.AppendFormat("<{0}>{1}</{0}>", "C_O_B_R_A_QUALIFYING_EVENT_CODE", this.cOBRAQualifyingEventCode);

                if (!string.IsNullOrEmpty(this.employmentStatusCode))
                    s.AppendFormat("<{0}>{1}</{0}>", "EMPLOYMENT_STATUS_CODE", this.employmentStatusCode);

                if (!string.IsNullOrEmpty(this.studentStatusCode))
                    s.AppendFormat("<{0}>{1}</{0}>", "STUDENT_STATUS_CODE", this.studentStatusCode);

                if (!string.IsNullOrEmpty(this.handicapIndicator))
                    s.AppendFormat("<{0}>{1}</{0}>", "HANDICAP_INDICATOR", this.handicapIndicator);

                if (!string.IsNullOrEmpty(this.dateQualifier))
                    s.AppendFormat("<{0}>{1}</{0}>", "DATE_QUALIFIER", this.dateQualifier);

                if (!string.IsNullOrEmpty(this.dateValue))
                    s.AppendFormat("<{0}>{1}</{0}>", "DATE_VALUE", this.dateValue);

                if (!string.IsNullOrEmpty(this.confidentialityCode))
                    s.AppendFormat("<{0}>{1}</{0}>", "CONFIDENTIALITY_CODE", this.confidentialityCode);

                if (!string.IsNullOrEmpty(this.cityName))
                    s.AppendFormat("<{0}>{1}</{0}>", "CITY_NAME", this.cityName);

                if (!string.IsNullOrEmpty(this.stateOrProvinceName))
                    s.AppendFormat("<{0}>{1}</{0}>", "STATE_OR_PROVINCE_NAME", this.stateOrProvinceName);

                if (!string.IsNullOrEmpty(this.countryCode))
                    s.AppendFormat("<{0}>{1}</{0}>", "COUNTRY_CODE", this.countryCode);

                // BirthSequenceNumber is the last element written. Any new field must be emitted
                // before the closing tag below so it stays inside INSURED_BENEFIT.
                if (!string.IsNullOrEmpty(this.birthSequenceNumber))
                    s.AppendFormat("<{0}>{1}</{0}>", "BIRTH_SEQUENCE_NUMBER", this.birthSequenceNumber);

                // The closing tag is always appended, so an instance with every field empty still
                // yields "<INSURED_BENEFIT></INSURED_BENEFIT>".
                s.Append("</INSURED_BENEFIT>");

                return s.ToString();
            }
        }


        /// <summary>
        /// Because this is an expression body, RetrieveProperties runs again on every read and
        /// reflects the current field values.
        /// </summary>
        public List<string> DataElements => RetrieveProperties(this);
    }
}
