using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary> C056 Class </summary>
    /// <remarks>This class contains the methods, properties and members of a C056 (composite) that is required for processing.</remarks>
    [Serializable]
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    public class C056 : X12Item, iC056
    {
        #region Local Variable declaration
        /// <summary>
        /// Three string fields, all empty at construction, so XML is empty until one is set.
        /// </summary>
        private string raceOrEthnicityCode;
        private string codeListQualifierCode;
        private string industryCode;
        #endregion

        #region Constructor
        /// <summary><C056/c> Constructor</summary>
        /// <remarks>This constructor has no parameter</remarks>
        public C056()
        {
            raceOrEthnicityCode = string.Empty;
            codeListQualifierCode = string.Empty;
            industryCode = string.Empty;
        }

        /// <summary><C056/c> Constructor</summary>
        /// <remarks>This contructor has 1 parameters</remarks>
        /// <param name="rootParent" type='iX12item'>iX12item rootParent object is required.</param>
        public C056(iX12item rootParent)
            : base(rootParent)
        {
            // RootParent is set here besides being passed to the base constructor.
            RootParent = rootParent;
            raceOrEthnicityCode = string.Empty;
            codeListQualifierCode = string.Empty;
            industryCode = string.Empty;
        }
        #endregion

        #region Public Properties
        public string RaceOrEthnicityCode
        {
            get { return this.raceOrEthnicityCode; }
            set { this.raceOrEthnicityCode = value; }
        }
        public string CodeListQualifierCode
        {
            get { return this.codeListQualifierCode; }
            set { this.codeListQualifierCode = value; }
        }
        public string IndustryCode
        {
            get { return this.industryCode; }
            set { this.industryCode = value; }
        }

        /// <summary>C056 XML Property</summary>
        /// <remarks>This property returns the xml of the C056 composite. </remarks>
        public override string XML
        {
            get
            {
                StringBuilder sb = new StringBuilder("");
                if (!string.IsNullOrEmpty(this.raceOrEthnicityCode))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "RACE_OR_ETHNICITY_CODE", this.raceOrEthnicityCode);
                }
                if (!string.IsNullOrEmpty(this.codeListQualifierCode))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "CODE_LIST_QUALIFIER_CODE", this.codeListQualifierCode);
                }
                if (!string.IsNullOrEmpty(this.industryCode))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "INDUSTRY_CODE", this.industryCode);
                }

                // No outer element is added, and null or empty fields are left out.
                return sb.ToString();
            }
        }

        /// <summary>DATA ELEMENTS LISTING Property</summary>
        /// <remarks>This property returns a list of data elements contained in this composite. </remarks>
        public List<string> DataElements
        {
            get { return RetrieveProperties(this); }
        }
        #endregion
    }
}
