/*
 * Holds twenty-one string values for a home health care certification record and renders them as
 * XML. The constructor empties every field, the properties are plain get/set pairs, and the XML
 * getter writes one element for each field that is neither null nor empty. Those elements appear
 * in a fixed order inside a HOME_HEALTH_CARE_CERTIFICATION root. DataElements gives the instance
 * to the base class's RetrieveProperties. Values are only stored and copied into text, and no
 * field is ever parsed or compared with another.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// With no class interface, COM callers see only the members of the implemented interfaces.
    /// Serializable puts the private fields, and therefore their names, into the serialized form.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), ComVisible(true), Serializable]
    public class CR6 : X12Item, iCR6
    {

        /// <summary>
        /// Written as PROGNOSIS_CODE, the first element of the output.
        /// </summary>
        private string prognosisCode;
        public String PrognosisCode
        {
            get { return prognosisCode; }
            set { prognosisCode = value; }
        }
        
        /// <summary>
        /// All ten date fields are plain strings that are never parsed as dates, so a badly formed
        /// date is stored and emitted unchanged. Their numbers carry into the element names DATE1
        /// to DATE10.
        /// </summary>
        private string date1;
        public String Date1
        {
            get { return date1; }
            set { date1 = value; }
        }

        /// <summary>
        /// The format qualifier and period come in two numbered pairs. The getter writes each field
        /// on its own test, so a qualifier can be output without its period and a period without
        /// its qualifier.
        /// </summary>
        private string dateTimePeriodFormatQualifier1;
        public String DateTimePeriodFormatQualifier1
        {
            get { return dateTimePeriodFormatQualifier1; }
            set { dateTimePeriodFormatQualifier1 = value; }
        }

        private string dateTimePeriod1;
        public String DateTimePeriod1
        {
            get { return dateTimePeriod1; }
            set { dateTimePeriod1 = value; }
        }

        private string date2;
        public String Date2
        {
            get { return date2; }
            set { date2 = value; }
        }

        /// <summary>
        /// The two yes/no codes are free strings. Nothing limits them to a set of values.
        /// </summary>
        private string yesNoConditionOrResponseCode1;
        public String YesNoConditionOrResponseCode1
        {
            get { return yesNoConditionOrResponseCode1; }
            set { yesNoConditionOrResponseCode1 = value; }
        }

        private string yesNoConditionOrResponseCode2;
        public String YesNoConditionOrResponseCode2
        {
            get { return yesNoConditionOrResponseCode2; }
            set { yesNoConditionOrResponseCode2 = value; }
        }

        private string certificationTypeCode;
        public String CertificationTypeCode
        {
            get { return certificationTypeCode; }
            set { certificationTypeCode = value; }
        }

        private string date3;
        public String Date3
        {
            get { return date3; }
            set { date3 = value; }
        }

        /// <summary>
        /// This qualifier and MedicalCodeValue are written next to each other, but neither one
        /// needs the other to be set before it is output.
        /// </summary>
        private string productServiceIdQualifier;
        public String ProductServiceIdQualifier
        {
            get { return productServiceIdQualifier; }
            set { productServiceIdQualifier = value; }
        }

        private string medicalCodeValue;
        public String MedicalCodeValue
        {
            get { return medicalCodeValue; }
            set { medicalCodeValue = value; }
        }

        private string date4;
        public String Date4
        {
            get { return date4; }
            set { date4 = value; }
        }

        private string date5;
        public String Date5
        {
            get { return date5; }
            set { date5 = value; }
        }

        private string date6;
        public String Date6
        {
            get { return date6; }
            set { date6 = value; }
        }

        private string dateTimePeriodFormatQualifier2;
        public String DateTimePeriodFormatQualifier2
        {
            get { return dateTimePeriodFormatQualifier2; }
            set { dateTimePeriodFormatQualifier2 = value; }
        }

        private string dateTimePeriod2;
        public String DateTimePeriod2
        {
            get { return dateTimePeriod2; }
            set { dateTimePeriod2 = value; }
        }

        /// <summary>
        /// Written as PATIENT_LOCATION_CODE, between DATE_TIME_PERIOD2 and DATE7.
        /// </summary>
        private string patientLocationCode;
        public String PatientLocationCode
        {
            get { return patientLocationCode; }
            set { patientLocationCode = value; }
        }

        private string date7;
        public String Date7
        {
            get { return date7; }
            set { date7 = value; }
        }

        private string date8;
        public String Date8
        {
            get { return date8; }
            set { date8 = value; }
        }

        private string date9;
        public String Date9
        {
            get { return date9; }
            set { date9 = value; }
        }

        private string date10;
        public String Date10
        {
            get { return date10; }
            set { date10 = value; }
        }

        /// <summary>
        /// The base constructor runs first. Every field then starts empty, so before any property
        /// is set, XML returns only the two root tags.
        /// </summary>
        public CR6() : base()
        {
            prognosisCode = String.Empty;
            date1 = String.Empty;
            dateTimePeriodFormatQualifier1 = String.Empty;
            dateTimePeriod1 = String.Empty;
            date2 = String.Empty;
            yesNoConditionOrResponseCode1 = String.Empty;
            yesNoConditionOrResponseCode2 = String.Empty;
            certificationTypeCode = String.Empty;
            date3 = String.Empty;
            productServiceIdQualifier = String.Empty;
            medicalCodeValue = String.Empty;
            date4 = String.Empty;
            date5 = String.Empty;
            date6 = String.Empty;
            dateTimePeriodFormatQualifier2 = String.Empty;
            dateTimePeriod2 = String.Empty;
            patientLocationCode = String.Empty;
            date7 = String.Empty;
            date8 = String.Empty;
            date9 = String.Empty;
            date10 = String.Empty;
        }

        /// <summary>
        /// The builder is created on each read, so this getter always reflects the current field
        /// values and has no side effects.
        /// </summary>
        public override string XML
        {
            get
            {
                StringBuilder str = new StringBuilder("<HOME_HEALTH_CARE_CERTIFICATION>");         

                // Example: with PrognosisCode = "A" and Date3 = "B", the blocks in between are
                // skipped, giving
                // <HOME_HEALTH_CARE_CERTIFICATION><PROGNOSIS_CODE>A</PROGNOSIS_CODE><DATE3>B</DATE3></HOME_HEALTH_CARE_CERTIFICATION>.
                if (!String.IsNullOrEmpty(prognosisCode))
                {
                    // The tag name goes into {0} twice, so the opening and closing tags always
                    // match.
                    str.AppendFormat("<{0}>{1}</{0}>", "PROGNOSIS_CODE", prognosisCode);
                }
                if (!String.IsNullOrEmpty(date1))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "DATE1", date1);
                }
                if (!String.IsNullOrEmpty(dateTimePeriodFormatQualifier1))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "DATE_TIME_PERIOD_FORMAT_QUALIFIER1", dateTimePeriodFormatQualifier1);
                }
                if (!String.IsNullOrEmpty(dateTimePeriod1))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "DATE_TIME_PERIOD1", dateTimePeriod1);
                }
                if (!String.IsNullOrEmpty(date2))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "DATE2", date2);
                }
                if (!String.IsNullOrEmpty(yesNoConditionOrResponseCode1))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "YES_NO_CONDITION_OR_RESPONSE_CODE1", yesNoConditionOrResponseCode1);
                }
                if (!String.IsNullOrEmpty(yesNoConditionOrResponseCode2))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "YES_NO_CONDITION_OR_RESPONSE_CODE2", yesNoConditionOrResponseCode2);
                }
                if (!String.IsNullOrEmpty(certificationTypeCode))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "CERTIFICATION_TYPE_CODE", certificationTypeCode);
                }
                if (!String.IsNullOrEmpty(date3))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "DATE3", date3);
                }
                if (!String.IsNullOrEmpty(productServiceIdQualifier))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "PRODUCT_SERVICE_ID_QUALIFIER", productServiceIdQualifier);
                }
                if (!String.IsNullOrEmpty(medicalCodeValue))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "MEDICAL_CODE_VALUE", medicalCodeValue);
                }
                if (!String.IsNullOrEmpty(date4))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "DATE4", date4);
                }
                if (!String.IsNullOrEmpty(date5))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "DATE5", date5);
                }
                if (!String.IsNullOrEmpty(date6))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "DATE6", date6);
                }
                // The second qualifier/period pair is written well after the first, after DATE6.
                // The element order follows these blocks, not the pairing of the fields.
                if (!String.IsNullOrEmpty(dateTimePeriodFormatQualifier2))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "DATE_TIME_PERIOD_FORMAT_QUALIFIER2", dateTimePeriodFormatQualifier2);
                }
                if (!String.IsNullOrEmpty(dateTimePeriod2))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "DATE_TIME_PERIOD2", dateTimePeriod2);
                }
                if (!String.IsNullOrEmpty(patientLocationCode))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "PATIENT_LOCATION_CODE", patientLocationCode);
                }
                if (!String.IsNullOrEmpty(date7))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "DATE7", date7);
                }
                if (!String.IsNullOrEmpty(date8))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "DATE8", date8);
                }
                if (!String.IsNullOrEmpty(date9))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "DATE9", date9);
                }
                if (!String.IsNullOrEmpty(date10))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "DATE10", date10);
                }

                // Added after every optional element, so the root is closed even when every field
                // is empty.
                str.Append("</HOME_HEALTH_CARE_CERTIFICATION>");

                return str.ToString();
            }
        }

        /// <summary>
        /// Returns whatever the base class's RetrieveProperties gives back for this instance. This
        /// type adds no filtering or ordering.
        /// </summary>
        public List<String> DataElements
        {
            get
            {
                return base.RetrieveProperties(this);
            }
        }            
    }
}
