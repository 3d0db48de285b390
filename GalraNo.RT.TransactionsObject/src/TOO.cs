/*
 * Holds a code list qualifier, an industry code and a C005 ToothSurface composite, and renders
 * them in that order as a TOOTH_INFORMATION XML element. String values are escaped with
 * SecurityElement.Escape, while the composite's XML is inserted unchanged. The constructor sets
 * the strings to empty through their properties and creates the composite. A new instance
 * therefore renders only the wrapper unless the composite's own XML is non-empty.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Security;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
    [Serializable]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.ComVisible(true)]
    public class TOO : X12Item, iTOO
    {
        public TOO()
        {
            CodeListQualifierCode = string.Empty;
            IndustryCode = string.Empty;
            ToothSurface = new C005();
        }

        #region Private class variables
        private string codeListQualifierCode;
        private string industryCode;

        private C005 toothSurface;
        #endregion
        #region Nested Class Delegates
        /// <summary>
        /// This property must not be set to null, because XML reads toothSurface's XML without a
        /// null check and would throw.
        /// </summary>
        public C005 ToothSurface
        {
            get { return toothSurface; }
            set { toothSurface = value; }
        }
        #endregion
        #region Protected overwritten Properties
        public override string XML
        {
            get
            {
                StringBuilder xmlString = new StringBuilder("<TOOTH_INFORMATION>");
                // Null or empty strings are skipped, and a value such as "A<B" is written as
                // "A&lt;B".
                if (!String.IsNullOrEmpty(codeListQualifierCode))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "CODE_LIST_QUALIFIER_CODE", SecurityElement.Escape(codeListQualifierCode)); }
                if (!String.IsNullOrEmpty(industryCode))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "INDUSTRY_CODE", SecurityElement.Escape(industryCode)); }
                if (!String.IsNullOrEmpty(toothSurface.XML))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "TOOTH_SURFACE", toothSurface.XML); }
                xmlString.Append("</TOOTH_INFORMATION>");
                return xmlString.ToString();
            }
        }
        #endregion
        #region Public Properties
        public string CodeListQualifierCode
        {
            get { return codeListQualifierCode; }
            set { codeListQualifierCode = value; }
        }
        public string IndustryCode
        {
            get { return industryCode; }
            set { industryCode = value; }
        }
        #endregion
        #region Interface implementations
        #region iDataElement (2 of 2)
        /// <summary>
        /// Delegates to the inherited RetrieveProperties on each read.
        /// </summary>
        public List<String> DataElements
        {
            get { return RetrieveProperties(this); }
        }
        #endregion
        #endregion
    }
}
