/*
 * Keeps six text values about an individual's income and serializes them as an <INDIVIDUAL_INCOME>
 * XML fragment. The constructor sets all fields to empty strings, and the properties are plain
 * field accessors with no validation. The XML getter writes a child element for each non-empty
 * field in declaration order and always emits the wrapper. DataElements exposes the result of the
 * inherited RetrieveProperties for this instance.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// ClassInterface None means COM access goes through iICM only.
    /// </summary>
    [Serializable]
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    public class ICM : X12Item, iICM
    {
        private string frequencyCode;
        private string monetaryAmount;
        private string workHoursCount;
        private string employerLocationIdentificationCode;
        private string salaryGradeCode;
        private string currencyCode;

        /// <summary>
        /// Empty defaults let the XML getter skip every field of an untouched instance.
        /// </summary>
        public ICM()
        {
            this.frequencyCode = string.Empty;
            this.monetaryAmount = string.Empty;
            this.workHoursCount = string.Empty;
            this.employerLocationIdentificationCode = string.Empty;
            this.salaryGradeCode = string.Empty;
            this.currencyCode = string.Empty;
        }

        public string FrequencyCode
        {
            get { return this.frequencyCode; }
            set { this.frequencyCode = value; }
        }

        public string MonetaryAmount
        {
            get { return this.monetaryAmount; }
            set { this.monetaryAmount = value; }
        }

        public string WorkHoursCount
        {
            get { return this.workHoursCount; }
            set { this.workHoursCount = value; }
        }

        public string EmployerLocationIdentificationCode
        {
            get { return this.employerLocationIdentificationCode; }
            set { this.employerLocationIdentificationCode = value; }
        }

        public string SalaryGradeCode
        {
            get { return this.salaryGradeCode; }
            set { this.salaryGradeCode = value; }
        }

        public string CurrencyCode
        {
            get { return this.currencyCode; }
            set { this.currencyCode = value; }
        }

        public override string XML
        {
            get
            {
                // FrequencyCode "W" and MonetaryAmount "500.00", with the rest empty, produce
                // "<INDIVIDUAL_INCOME><FREQUENCY_CODE>W</FREQUENCY_CODE><MONETARY_AMOUNT>500.00</MONETARY_AMOUNT></INDIVIDUAL_INCOME>".
                System.Text.StringBuilder s = new System.Text.StringBuilder("<INDIVIDUAL_INCOME>");

                if (!string.IsNullOrEmpty(this.frequencyCode))
                    s.AppendFormat("<{0}>{1}</{0}>", "FREQUENCY_CODE", this.frequencyCode);

                // The amount is inserted exactly as stored. A value like "1,500" keeps its comma,
                // and no currency formatting is applied here.
                if (!string.IsNullOrEmpty(this.monetaryAmount))
                    s.AppendFormat("<{0}>{1}</{0}>", "MONETARY_AMOUNT", this.monetaryAmount);

                if (!string.IsNullOrEmpty(this.workHoursCount))
                    s.AppendFormat("<{0}>{1}</{0}>", "WORK_HOURS_COUNT", this.workHoursCount);

                if (!string.IsNullOrEmpty(this.employerLocationIdentificationCode))
                    s.AppendFormat("<{0}>{1}</{0}>", "EMPLOYER_LOCATION_IDENTIFICATION_CODE", this.employerLocationIdentificationCode);

                if (!string.IsNullOrEmpty(this.salaryGradeCode))
                    s.AppendFormat("<{0}>{1}</{0}>", "SALARY_GRADE_CODE", this.salaryGradeCode);

                // CurrencyCode is emitted on its own test. It may appear without MONETARY_AMOUNT,
                // and the reverse is also possible.
                if (!string.IsNullOrEmpty(this.currencyCode))
                    s.AppendFormat("<{0}>{1}</{0}>", "CURRENCY_CODE", this.currencyCode);

                s.Append("</INDIVIDUAL_INCOME>");

                return s.ToString();
            }
        }


        /// <summary>
        /// Evaluated afresh on each access via RetrieveProperties.
        /// </summary>
        public List<string> DataElements => RetrieveProperties(this);
    }
}
