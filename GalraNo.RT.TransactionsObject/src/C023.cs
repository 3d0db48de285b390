using System;
using System.Runtime.InteropServices;
using System.Collections.Generic;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>Segment C023 - Claim Frequency and Patient Code - CMS Form variables for type of payment.</summary>
    [ComVisible(true), ClassInterface(ClassInterfaceType.None), Serializable]
    public class C023 : X12Item, iC023
    {
        /// <summary>
        /// The fields start empty in both constructors, so XML writes only the ones that have been
        /// set.
        /// </summary>
        private string facilityCodeValue;
        private string facilityCodeQualifier;
        private string claimFrequencyTypeCode;
        /// <summary>Constructs a new instance of the C023 object.</summary>
        public C023()
        {
            facilityCodeValue = string.Empty;
            facilityCodeQualifier = string.Empty;
            claimFrequencyTypeCode = string.Empty;
        }

        /// <summary>
        /// Constructor when setting this in another object, eg submitter object is withing top level
        /// object, so you can pass the pointer to the parent transaction object
        /// /// </summary>
        /// <param name="rootParent"></param>
        public C023(iX12item rootParent) : base(rootParent)
        {
            // The parent passed in is also stored in RootParent after the base constructor has
            // run.
            RootParent = rootParent;
            facilityCodeValue = string.Empty;
            facilityCodeQualifier = string.Empty;
            claimFrequencyTypeCode = string.Empty;
        }

        /// <summary>
        /// Gets or sets The Facility Code Value.
        /// </summary>
        public string FacilityCodeValue { get { return facilityCodeValue; } set { facilityCodeValue = value; } }

        /// <summary>
        /// Gets or sets The Facility Code Qualifier.
        /// </summary>
        public string FacilityCodeQualifier { get { return facilityCodeQualifier; } set { facilityCodeQualifier = value; } }

        /// <summary>
        /// Gets or sets The Claim Frequency Type Code.
        /// </summary>
        public string ClaimFrequencyTypeCode { get { return claimFrequencyTypeCode; } set { claimFrequencyTypeCode = value; } }

        /// <summary>
        ///  Gets a XML Serialized object.
        /// </summary>
        public override string XML
        {
            // There is no wrapper element. The result is only the filled children, or an empty
            // string when none are filled.
            get
            {
                StringBuilder x = new StringBuilder("");

                // The value is written before the qualifier regardless of the order in which they
                // were set.
                if (!string.IsNullOrEmpty(facilityCodeValue))
                    x.AppendFormat("<{0}>{1}</{0}>", "FACILITY_CODE_VALUE", facilityCodeValue);

                if (!string.IsNullOrEmpty(facilityCodeQualifier))
                    x.AppendFormat("<{0}>{1}</{0}>", "FACILITY_CODE_QUALIFIER", facilityCodeQualifier);

                if (!string.IsNullOrEmpty(claimFrequencyTypeCode))
                    x.AppendFormat("<{0}>{1}</{0}>", "CLAIM_FREQUENCY_TYPE_CODE", claimFrequencyTypeCode);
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
