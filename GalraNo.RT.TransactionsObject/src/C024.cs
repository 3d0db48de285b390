using System;
using System.Runtime.InteropServices;
using System.Collections.Generic;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>Segment C024 - Related Causes with State or Country Code - CMS Form (UB-92 F50, UB-04 F26-2).</summary>
    [ComVisible(true), ClassInterface(ClassInterfaceType.None), Serializable]
    public class C024 : X12Item, iC024
    {
        /// <summary>
        /// The three related-cause codes and the location codes start empty, so unset ones are left
        /// out of XML.
        /// </summary>
        private string relatedCausesCode1;
        private string relatedCausesCode2;
        private string relatedCausesCode3;
        private string stateOrProvinceCode;
        private string countryCode;

        /// <summary>Constructs a new instance of the C024 object.</summary>
        public C024()
        {
            relatedCausesCode1 = string.Empty;
            relatedCausesCode2 = string.Empty;
            relatedCausesCode3 = string.Empty;
            stateOrProvinceCode = string.Empty;
            countryCode = string.Empty;
        }

        /// <summary>
        /// Constructor when setting this in another object, eg submitter object is withing top level
        /// object, so you can pass the pointer to the parent transaction object
        /// /// </summary>
        /// <param name="rootParent"></param>
        public C024(iX12item rootParent) : base(rootParent)
        {
            // The parent passed in is also stored in RootParent after the base constructor has
            // run.
            RootParent = rootParent;
            relatedCausesCode1 = string.Empty;
            relatedCausesCode2 = string.Empty;
            relatedCausesCode3 = string.Empty;
            stateOrProvinceCode = string.Empty;
            countryCode = string.Empty;
        }

        /// <summary>
        /// Gets or sets The Related Causes Code (1).
        /// </summary>
        public string RelatedCausesCode1 { get { return relatedCausesCode1; } set { relatedCausesCode1 = value; } }

        /// <summary>
        /// Gets or sets The Related Causes Code (2).
        /// </summary>
        public string RelatedCausesCode2 { get { return relatedCausesCode2; } set { relatedCausesCode2 = value; } }

        /// <summary>
        /// Gets or sets The Related Causes Code (3).
        /// </summary>
        public string RelatedCausesCode3 { get { return relatedCausesCode3; } set { relatedCausesCode3 = value; } }

        /// <summary>
        /// Gets or sets The State or Province Code.
        /// </summary>
        public string StateOrProvinceCode { get { return stateOrProvinceCode; } set { stateOrProvinceCode = value; } }

        /// <summary>
        /// Gets or sets The Country Code.
        /// </summary>
        public string CountryCode { get { return countryCode; } set { countryCode = value; } }

        /// <summary>
        ///  Gets a XML Serialized object.
        /// </summary>
        public override string XML
        {
            // There is no wrapper element, so the caller encloses these children. If only
            // RelatedCausesCode1 is set to "AA", the result is
            // "<RELATED_CAUSES_CODE1>AA</RELATED_CAUSES_CODE1>".
            get
            {
                StringBuilder x = new StringBuilder("");

                // Each code is checked on its own, so the second code can be written even when the
                // first is empty.
                if (!string.IsNullOrEmpty(relatedCausesCode1))
                    x.AppendFormat("<{0}>{1}</{0}>", "RELATED_CAUSES_CODE1", relatedCausesCode1);

                if (!string.IsNullOrEmpty(relatedCausesCode2))
                    x.AppendFormat("<{0}>{1}</{0}>", "RELATED_CAUSES_CODE2", relatedCausesCode2);

                if (!string.IsNullOrEmpty(relatedCausesCode3))
                    x.AppendFormat("<{0}>{1}</{0}>", "RELATED_CAUSES_CODE3", relatedCausesCode3);

                if (!string.IsNullOrEmpty(stateOrProvinceCode))
                    x.AppendFormat("<{0}>{1}</{0}>", "STATE_OR_PROVINCE_CODE", stateOrProvinceCode);

                if (!string.IsNullOrEmpty(countryCode))
                    x.AppendFormat("<{0}>{1}</{0}>", "COUNTRY_CODE", countryCode);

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
