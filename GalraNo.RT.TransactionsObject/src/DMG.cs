/*
 * Holds eleven string values for a demographics record and renders them as XML inside a
 * DEMOGRAPHICS root. The constructor sets every field to an empty string, and each property reads
 * or writes its field with no validation. The XML getter writes one element for each field that is
 * neither null nor empty, in a fixed order. DataElements passes the instance to the base class's
 * RetrieveProperties. Nothing is parsed, so dates, codes and quantities are kept and output
 * exactly as given.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Without a generated class interface, COM clients use only the implemented interfaces.
    /// Serializable makes the private field names part of the serialized form.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), ComVisible(true), Serializable]
    public class DMG : X12Item, iDMG
    {
        /// <summary>
        /// Written first as DATE_TIME_PERIOD_FORMAT_QUALIFIER. Nothing ties it to BirthDate, so
        /// either one can appear alone.
        /// </summary>
        private string dateTimePeriodFormatQualifier;
        public String DateTimePeriodFormatQualifier
        {
            get { return dateTimePeriodFormatQualifier; }
            set { dateTimePeriodFormatQualifier = value; }
        }

        /// <summary>
        /// Kept as a string and never converted to a date, so its format is whatever the caller
        /// supplies.
        /// </summary>
        private string birthDate;
        public String BirthDate
        {
            get { return birthDate; }
            set { birthDate = value; }
        }

        /// <summary>
        /// A free string, not an enum. Any value, including one outside a code list, is stored and
        /// written as GENDER.
        /// </summary>
        private string gender;
        public String Gender
        {
            get { return gender; }
            set { gender = value; }
        }

        private string maritalStatusCode;
        public String MaritalStatusCode
        {
            get { return maritalStatusCode; }
            set { maritalStatusCode = value; }
        }

        private string raceOrEthnicityCode;
        public String RaceOrEthnicityCode
        {
            get { return raceOrEthnicityCode; }
            set { raceOrEthnicityCode = value; }
        }

        private string citizenshipStatusCode;
        public String CitizenshipStatusCode
        {
            get { return citizenshipStatusCode; }
            set { citizenshipStatusCode = value; }
        }

        private string countryCode;
        public String CountryCode
        {
            get { return countryCode; }
            set { countryCode = value; }
        }

        private string basisOfVerificationCode;
        public String BasisOfVerificationCode
        {
            get { return basisOfVerificationCode; }
            set { basisOfVerificationCode = value; }
        }

        /// <summary>
        /// Written as QUANTITY. It is never treated as a number, so "1" and "01" stay different in
        /// the output.
        /// </summary>
        private string quantity;
        public String Quantity
        {
            get { return quantity; }
            set { quantity = value; }
        }

        /// <summary>
        /// This qualifier and IndustryCode are the last two elements. Each is written on its own
        /// test, with no check that both are present.
        /// </summary>
        private string codeListQualifierCode;
        public String CodeListQualifierCode
        {
            get { return codeListQualifierCode; }
            set { codeListQualifierCode = value; }
        }

        private string industryCode;
        public String IndustryCode
        {
            get { return industryCode; }
            set { industryCode = value; }
        }

        /// <summary>
        /// After the base constructor, every field is empty, so before any property is set, XML
        /// gives only &lt;DEMOGRAPHICS&gt;&lt;/DEMOGRAPHICS&gt;.
        /// </summary>
        public DMG() : base()
        {
            dateTimePeriodFormatQualifier = String.Empty;
            birthDate = String.Empty;
            gender = String.Empty;
            maritalStatusCode = String.Empty;
            raceOrEthnicityCode = String.Empty;
            citizenshipStatusCode = String.Empty;
            countryCode = String.Empty;
            basisOfVerificationCode = String.Empty;
            quantity = String.Empty;
            codeListQualifierCode = String.Empty;
            industryCode = String.Empty;
        }

        public override string XML
        {
            get
            {
                // Built fresh on each read. Example: BirthDate = "A" and CountryCode = "B" give
                // <DEMOGRAPHICS><BIRTH_DATE>A</BIRTH_DATE><COUNTRY_CODE>B</COUNTRY_CODE></DEMOGRAPHICS>.
                StringBuilder str = new StringBuilder("<DEMOGRAPHICS>");

                // IsNullOrEmpty skips both null and "", but a value made only of spaces is still
                // written.
                if (!String.IsNullOrEmpty(dateTimePeriodFormatQualifier))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "DATE_TIME_PERIOD_FORMAT_QUALIFIER", dateTimePeriodFormatQualifier);
                }
                if (!String.IsNullOrEmpty(birthDate))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "BIRTH_DATE", birthDate);
                }
                if (!String.IsNullOrEmpty(gender))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "GENDER", gender);
                }
                if (!String.IsNullOrEmpty(maritalStatusCode))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "MARITAL_STATUS_CODE", maritalStatusCode);
                }
                if (!String.IsNullOrEmpty(raceOrEthnicityCode))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "RACE_OR_ETHNICITY_CODE", raceOrEthnicityCode);
                }
                if (!String.IsNullOrEmpty(citizenshipStatusCode))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "CITIZENSHIP_STATUS_CODE", citizenshipStatusCode);
                }
                if (!String.IsNullOrEmpty(countryCode))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "COUNTRY_CODE", countryCode);
                }
                if (!String.IsNullOrEmpty(basisOfVerificationCode))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "BASIS_OF_VERIFICATION_CODE", basisOfVerificationCode);
                }
                if (!String.IsNullOrEmpty(quantity))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "QUANTITY", quantity);
                }
                if (!String.IsNullOrEmpty(codeListQualifierCode))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "CODE_LIST_QUALIFIER_CODE", codeListQualifierCode);
                }
                if (!String.IsNullOrEmpty(industryCode))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "INDUSTRY_CODE", industryCode);
                }

                // Always added last, so the result is one closed root element.
                str.Append("</DEMOGRAPHICS>");

                return str.ToString();
            }
        }

        /// <summary>
        /// Returns the base class's RetrieveProperties list for this instance. This getter does no
        /// processing of its own.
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
