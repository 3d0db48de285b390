using System;
using System.Runtime.InteropServices;
using System.Collections.Generic;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>Segment C022 - Condition Indicator - Contains CMS Condition Indicator Codes.</summary>
    [ComVisible(true), ClassInterface(ClassInterfaceType.None), Serializable]
    public class C022 : X12Item, iC022
    {
        /// <summary>
        /// All eight fields are text, including the amount, quantity and date, so no parsing or
        /// range check happens here.
        /// </summary>
        private string codeListQualifierCode;
        private string industryCode;
        private string dateTimePeriodFormatQualifier;
        private string dateTimePeriod;
        private string monetaryAmount;
        private string quantity;
        private string versionIdentifier;
        private string yesNoConditionOrResponseCode;

        /// <summary>Constructs a new instance of the C022 object.</summary>
        public C022()
        {
            codeListQualifierCode = string.Empty;
            industryCode = string.Empty;
            dateTimePeriodFormatQualifier = string.Empty;
            dateTimePeriod = string.Empty;
            monetaryAmount = string.Empty;
            quantity = string.Empty;
            versionIdentifier = string.Empty;
            yesNoConditionOrResponseCode = string.Empty;
        }

        /// <summary>
        /// Constructor when setting this in another object, eg submitter object is withing top level
        /// object, so you can pass the pointer to the parent transaction object
        /// /// </summary>
        /// <param name="rootParent"></param>
        public C022(iX12item rootParent) : base(rootParent)
        {
            // The parent passed in is also stored in RootParent after the base constructor has
            // run.
            RootParent = rootParent;
            codeListQualifierCode = string.Empty;
            industryCode = string.Empty;
            dateTimePeriodFormatQualifier = string.Empty;
            dateTimePeriod = string.Empty;
            monetaryAmount = string.Empty;
            quantity = string.Empty;
            versionIdentifier = string.Empty;
            yesNoConditionOrResponseCode = string.Empty;
        }
        /// <summary>
        /// Gets or sets The Code List Qualifier Code.
        /// </summary>
        public string CodeListQualifierCode { get { return codeListQualifierCode; } set { codeListQualifierCode = value; } }

        /// <summary>
        /// Gets or sets The Industry Code.
        /// </summary>
        public string IndustryCode { get { return industryCode; } set { industryCode = value; } }

        /// <summary>
        /// Gets or sets The Date Time Period Format Qualifier.
        /// </summary>
        public string DateTimePeriodFormatQualifier { get { return dateTimePeriodFormatQualifier; } set { dateTimePeriodFormatQualifier = value; } }

        /// <summary>
        /// Gets or sets The Date Time Period.
        /// </summary>
        public string DateTimePeriod { get { return dateTimePeriod; } set { dateTimePeriod = value; } }

        /// <summary>
        /// Gets or sets The Monetary Amount.
        /// </summary>
        public string MonetaryAmount { get { return monetaryAmount; } set { monetaryAmount = value; } }

        /// <summary>
        /// Gets or sets The Quantity.
        /// </summary>
        public string Quantity { get { return quantity; } set { quantity = value; } }

        /// <summary>
        /// Gets or sets The Version Identifier.
        /// </summary>
        public string VersionIdentifier { get { return versionIdentifier; } set { versionIdentifier = value; } }

        /// <summary>
        /// Gets or sets The Yes/No Condition or Response Code.
        /// </summary>
        public string YesNoConditionOrResponseCode { get { return yesNoConditionOrResponseCode; } set { yesNoConditionOrResponseCode = value; } }

        /// <summary>
        ///  Gets a XML Serialized object.
        /// </summary>
        public override string XML
        {
            // There is no wrapper element, so the caller supplies the enclosing tag. With nothing
            // set, the result is an empty string.
            get
            {
                StringBuilder x = new StringBuilder("");

                // Each field is written only when it is neither null nor empty, in this order. A
                // zero amount given as "0" is still written, since only empty text is skipped.
                if (!string.IsNullOrEmpty(codeListQualifierCode))
                    x.AppendFormat("<{0}>{1}</{0}>", "CODE_LIST_QUALIFIER_CODE", codeListQualifierCode);

                if (!string.IsNullOrEmpty(industryCode))
                    x.AppendFormat("<{0}>{1}</{0}>", "INDUSTRY_CODE", industryCode);

                if (!string.IsNullOrEmpty(dateTimePeriodFormatQualifier))
                    x.AppendFormat("<{0}>{1}</{0}>", "DATE_TIME_PERIOD_FORMAT_QUALIFIER", dateTimePeriodFormatQualifier);

                if (!string.IsNullOrEmpty(dateTimePeriod))
                    x.AppendFormat("<{0}>{1}</{0}>", "DATE_TIME_PERIOD", dateTimePeriod);

                // The amount is written exactly as stored. For example, "125.50" becomes
                // "<MONETARY_AMOUNT>125.50</MONETARY_AMOUNT>", with no formatting or rounding.
                if (!string.IsNullOrEmpty(monetaryAmount))
                    x.AppendFormat("<{0}>{1}</{0}>", "MONETARY_AMOUNT", monetaryAmount);

                if (!string.IsNullOrEmpty(quantity))
                    x.AppendFormat("<{0}>{1}</{0}>", "QUANTITY", quantity);

                if (!string.IsNullOrEmpty(versionIdentifier))
                    x.AppendFormat("<{0}>{1}</{0}>", "VERSION_IDENTIFIER", versionIdentifier);

                if (!string.IsNullOrEmpty(yesNoConditionOrResponseCode))
                    x.AppendFormat("<{0}>{1}</{0}>", "YES_NO_CONDITION_OR_RESPONSE_CODE", yesNoConditionOrResponseCode);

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
