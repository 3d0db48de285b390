/*
 * Holds eight string values for a disability information record and renders them as XML inside a
 * DISABILITY_INFO root. The constructor empties every field, and the properties store values
 * without checks. The XML getter writes an element for each field that is neither null nor empty,
 * in a fixed order. DataElements passes the instance to the base class's RetrieveProperties.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// COM sees only the implemented interfaces, and Serializable includes these private fields in
    /// the serialized form.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), ComVisible(true), Serializable]
    public class DSB : X12Item, iDSB
    {
        private string disabilityTypeCode;
        public String DisabilityTypeCode
        {
            get { return disabilityTypeCode; }
            set { disabilityTypeCode = value; }
        }

        private string quantity;
        public String Quantity
        {
            get { return quantity; }
            set { quantity = value; }
        }

        private string occupationCode;
        public String OccupationCode
        {
            get { return occupationCode; }
            set { occupationCode = value; }
        }

        private string workIntensityCode;
        public String WorkIntensityCode
        {
            get { return workIntensityCode; }
            set { workIntensityCode = value; }
        }

        private string productOptionCode;
        public String ProductOptionCode
        {
            get { return productOptionCode; }
            set { productOptionCode = value; }
        }

        /// <summary>
        /// A string, not a decimal. "100.50" is written exactly as given, with no rounding or
        /// reformatting.
        /// </summary>
        private string monetaryAmount;
        public String MonetaryAmount
        {
            get { return monetaryAmount; }
            set { monetaryAmount = value; }
        }

        /// <summary>
        /// Written next to MEDICAL_CODE_VALUE as the last two elements. Neither field needs the
        /// other to be set.
        /// </summary>
        private string medicalCodeQualifier;
        public String MedicalCodeQualifier
        {
            get { return medicalCodeQualifier; }
            set { medicalCodeQualifier = value; }
        }

        private string medicalCodeValue;
        public String MedicalCodeValue
        {
            get { return medicalCodeValue; }
            set { medicalCodeValue = value; }
        }

        /// <summary>
        /// Every field starts empty, so an untouched object renders as
        /// &lt;DISABILITY_INFO&gt;&lt;/DISABILITY_INFO&gt;.
        /// </summary>
        public DSB() : base()
        {
            disabilityTypeCode = String.Empty;
            quantity = String.Empty;
            occupationCode = String.Empty;
            workIntensityCode = String.Empty;
            productOptionCode = String.Empty;
            monetaryAmount = String.Empty;
            medicalCodeQualifier = String.Empty;
            medicalCodeValue = String.Empty;
        }

        public override string XML
        {
            get
            {
                // Rebuilt on each read. Example: DisabilityTypeCode = "A" and MonetaryAmount = "5"
                // give
                // <DISABILITY_INFO><DISABILITY_TYPE_CODE>A</DISABILITY_TYPE_CODE><MONETARY_AMOUNT>5</MONETARY_AMOUNT></DISABILITY_INFO>.
                StringBuilder str = new StringBuilder("<DISABILITY_INFO>");

                if (!String.IsNullOrEmpty(disabilityTypeCode))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "DISABILITY_TYPE_CODE", disabilityTypeCode);
                }
                if (!String.IsNullOrEmpty(quantity))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "QUANTITY", quantity);
                }
                if (!String.IsNullOrEmpty(occupationCode))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "OCCUPATION_CODE", occupationCode);
                }
                if (!String.IsNullOrEmpty(workIntensityCode))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "WORK_INTENSITY_CODE", workIntensityCode);
                }
                if (!String.IsNullOrEmpty(productOptionCode))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "PRODUCT_OPTION_CODE", productOptionCode);
                }
                if (!String.IsNullOrEmpty(monetaryAmount))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "MONETARY_AMOUNT", monetaryAmount);
                }
                if (!String.IsNullOrEmpty(medicalCodeQualifier))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "MEDICAL_CODE_QUALIFIER", medicalCodeQualifier);
                }
                if (!String.IsNullOrEmpty(medicalCodeValue))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "MEDICAL_CODE_VALUE", medicalCodeValue);
                }

                // The closing tag comes after all optional elements, even when none were written.
                str.Append("</DISABILITY_INFO>");

                return str.ToString();
            }
        }

        /// <summary>
        /// Returns the base class's RetrieveProperties result for this instance unchanged.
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
