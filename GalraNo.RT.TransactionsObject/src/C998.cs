using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary> C998 Class </summary>
    /// <remarks>This class contains the methods, properties and members of a C998 (composite) that is required for processing.</remarks>
    [Serializable]
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    public class C998 : X12Item, iC998
    {
        #region Local Variable declaration
        /// <summary>
        /// Both fields start empty so a new C998 renders an empty string.
        /// </summary>
        private string contextName;
        private string contextReference; 
        #endregion

        #region Constructor
        /// <summary><C998/c> Constructor</summary>
        /// <remarks>This constructor has no parameter</remarks>
        public C998()
        {
            this.contextName = string.Empty;
            this.contextReference = string.Empty;
        }

        /// <summary><C998/c> Constructor</summary>
        /// <remarks>This contructor has 1 parameters</remarks>
        /// <param name="rootParent" type='iX12item'>iX12item rootParent object is required.</param>
        public C998(iX12item rootParent)
            : base(rootParent)
        {
            // RootParent is set here besides being passed to the base constructor.
            RootParent = rootParent;
            this.contextName = string.Empty;
            this.contextReference = string.Empty;
        }
        #endregion

        #region Public Properties
        public string ContextName
        {
            get { return this.contextName; }
            set { this.contextName = value; }
        }
        public string ContextReference
        {
            get { return this.contextReference; }
            set { this.contextReference = value; }
        }

        /// <summary>C998 XML Property</summary>
        /// <remarks>This property returns the xml of the C998 composite. </remarks>
        public override string XML
        {
            get
            {
                StringBuilder sb = new StringBuilder("");

                // An empty field writes no element; when both are empty the empty result makes CTX
                // leave out CONTEXT_IDENTIFICATION.
                if (!string.IsNullOrEmpty(this.contextName))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "CONTEXT_NAME", this.contextName);
                }
                if (!string.IsNullOrEmpty(this.contextReference))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "CONTEXT_REFERENCE", this.contextReference);
                }

                // No outer element is added; CTX wraps this fragment.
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
