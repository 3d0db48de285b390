using System;
using System.Runtime.InteropServices;
using System.Collections.Generic;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// A C035 contains classified business information (CMS Forms).
    /// </summary>
    [ComVisible(true), ClassInterface(ClassInterfaceType.None), Serializable]
    public class C035 : X12Item, iC035
    {
        /// <summary>
        /// The three fields start empty in both constructors.
        /// </summary>
        private string providerSpecialtyCode;
        private string agencyQualifierCode;
        private string yesNoConditionOrResponseCode;

        /// <summary>Constructs a new instance of the C035 object.</summary>
        public C035()
        {
            providerSpecialtyCode = string.Empty;
            agencyQualifierCode = string.Empty;
            yesNoConditionOrResponseCode = string.Empty;
        }

        /// <summary>
        /// Constructor when setting this in another object, eg submitter object is withing top level
        /// object, so you can pass the pointer to the parent transaction object
        /// /// </summary>
        /// <param name="rootParent"></param>
        public C035(iX12item rootParent) : base(rootParent)
        {
            // The parent passed in is also stored in RootParent after the base constructor has
            // run.
            RootParent = rootParent;
            providerSpecialtyCode = string.Empty;
            agencyQualifierCode = string.Empty;
            yesNoConditionOrResponseCode = string.Empty;
        }

        /// <summary>
        /// Gets or sets The Provider Specialty Code.
        /// </summary>
        public string ProviderSpecialtyCode { get { return providerSpecialtyCode; } set { providerSpecialtyCode = value; } }

        /// <summary>
        /// Gets or sets The Agency Qualifier Code.
        /// </summary>
        public string AgencyQualifierCode { get { return agencyQualifierCode; } set { agencyQualifierCode = value; } }

        /// <summary>
        /// Gets or sets The Yes/No Condition or Response Code.
        /// </summary>
        public string YesNoConditionOrResponseCode { get { return yesNoConditionOrResponseCode; } set { yesNoConditionOrResponseCode = value; } }

        /// <summary>
        ///  Gets a XML Serialized object.
        /// </summary>
        public override string XML
        {
            // There is no wrapper element, so the output is a bare run of child elements for the
            // caller to enclose. It is an empty string when all fields are empty.
            get
            {
                StringBuilder x = new StringBuilder("");

                // Each element is written only for a non-empty field, in this fixed order.
                if (!string.IsNullOrEmpty(providerSpecialtyCode))
                    x.AppendFormat("<{0}>{1}</{0}>", "PROVIDER_SPECIALTY_CODE", providerSpecialtyCode);

                if (!string.IsNullOrEmpty(agencyQualifierCode))
                    x.AppendFormat("<{0}>{1}</{0}>", "AGENCY_QUALIFIER_CODE", agencyQualifierCode);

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
