using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary> C999 Class </summary>
    /// <remarks>This class contains the methods, properties and members of a C999 (composite) that is required for processing.</remarks>
    [Serializable]
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    public class C999 : X12Item, iC999
    {
        #region Local Variable declaration
        /// <summary>
        /// Both reference numbers are strings with no numeric check and start empty.
        /// </summary>
        private string dataElementReferenceNumber;
        private string dataElementReferenceNumber2;
        #endregion

        #region Constructor
        /// <summary><C999/c> Constructor</summary>
        /// <remarks>This constructor has no parameter</remarks>
        public C999()
        {
            this.dataElementReferenceNumber = string.Empty;
            this.dataElementReferenceNumber2 = string.Empty;
        }

        /// <summary><C999/c> Constructor</summary>
        /// <remarks>This contructor has 1 parameters</remarks>
        /// <param name="rootParent" type='iX12item'>iX12item rootParent object is required.</param>
        public C999(iX12item rootParent)
            : base(rootParent)
        {
            // RootParent is set here besides being passed to the base constructor.
            RootParent = rootParent;
            this.dataElementReferenceNumber = string.Empty;
            this.dataElementReferenceNumber2 = string.Empty;
        }
        #endregion

        #region Public Properties
        public string DataElementReferenceNumber
        {
            get { return this.dataElementReferenceNumber; }
            set { this.dataElementReferenceNumber = value; }
        }
        public string DataElementReferenceNumber2
        {
            get { return this.dataElementReferenceNumber2; }
            set { this.dataElementReferenceNumber2 = value; }
        }

        /// <summary>C999 XML Property</summary>
        /// <remarks>This property returns the xml of the C999 composite. </remarks>
        public override string XML
        {
            get
            {
                StringBuilder sb = new StringBuilder("");

                // Only non-empty references are written, so an unset C999 returns an empty string
                // and CTX leaves out REFERENCE_IN_SEGMENT.
                if (!string.IsNullOrEmpty(this.dataElementReferenceNumber))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "DATA_ELEMENT_REFERENCE_NUMBER", this.dataElementReferenceNumber);
                }
                if (!string.IsNullOrEmpty(this.dataElementReferenceNumber2))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "DATA_ELEMENT_REFERENCE_NUMBER2", this.dataElementReferenceNumber2);
                }

                // No outer element is added; CTX supplies REFERENCE_IN_SEGMENT.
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
