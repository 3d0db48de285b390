using System;
using System.Runtime.InteropServices;
using System.Collections.Generic;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// A C043 contains classified business information (CMS Forms).
    /// </summary>
    [ComVisible(true), ClassInterface(ClassInterfaceType.None), Serializable]
    public class C043 : X12Item, iC033
    {
        /// <summary>
        /// These fields start empty in both constructors, so XML can leave out any that were never
        /// set.
        /// </summary>
        private string industryCode1;
        private string industryCode2;
        private string entityIdentifierCode;
        private string codeListQualifierCode;
        /// <summary>Constructs a new instance of the C043 object.</summary>
        public C043()
        {
            industryCode1 = string.Empty;
            industryCode2 = string.Empty;
            entityIdentifierCode = string.Empty;
            codeListQualifierCode= string.Empty;
        }

        /// <summary>
        /// Constructor when setting this in another object, eg submitter object is withing top level
        /// object, so you can pass the pointer to the parent transaction object
        /// /// </summary>
        /// <param name="rootParent"></param>
        public C043(iX12item rootParent) : base(rootParent)
        {
            // The parent passed in is also stored in RootParent after the base constructor has
            // run.
            RootParent = rootParent;
            industryCode1 = string.Empty;
            industryCode2 = string.Empty;
            entityIdentifierCode = string.Empty;
            codeListQualifierCode = string.Empty;
        }

        /// <summary>
        /// Gets or sets The Industry Code (1).
        /// </summary>
        public string IndustryCode1 { get { return industryCode1; } set { industryCode1 = value; } }

        /// <summary>
        /// Gets or sets The Industry Code (2).
        /// </summary>
        public string IndustryCode2 { get { return industryCode2; } set { industryCode2 = value; } }

        /// <summary>
        /// Gets or sets The Entity Identifier Code.
        /// </summary>
        public string EntityIdentifierCode { get { return entityIdentifierCode; } set { entityIdentifierCode = value; } }

        /// <summary>
        /// Gets or sets The Code List Qualifier Code.
        /// </summary>
        public string CodeListQualifierCode { get { return codeListQualifierCode; } set { codeListQualifierCode = value; } }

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
                // Each field is written only when it is non-empty.
                if (!string.IsNullOrEmpty(industryCode1))
                    x.AppendFormat("<{0}>{1}</{0}>", "INDUSTRY_CODE1", industryCode1);

                if (!string.IsNullOrEmpty(industryCode2))
                    x.AppendFormat("<{0}>{1}</{0}>", "INDUSTRY_CODE2", industryCode2);

                if (!string.IsNullOrEmpty(entityIdentifierCode))
                    x.AppendFormat("<{0}>{1}</{0}>", "ENTITY_IDENTIFIER_CODE", entityIdentifierCode);

                if (!string.IsNullOrEmpty(codeListQualifierCode))
                    x.AppendFormat("<{0}>{1}</{0}>", "CODE_LIST_QUALIFIER_CODE", codeListQualifierCode);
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
