using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary> C006 Class </summary>
    /// <remarks>This class contains the methods, properties and members of a C006 (composite) that is required for processing.</remarks>
    [Serializable]
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    public class C006 : X12Item, iC006
    {
        #region Local Variable declaration
        /// <summary>
        /// All five codes start empty, so XML from a new object is an empty string.
        /// </summary>
        private string oralCavityDesignationCode;
        private string oralCavityDesignationCode2;
        private string oralCavityDesignationCode3;
        private string oralCavityDesignationCode4;
        private string oralCavityDesignationCode5;
        #endregion

        #region Constructor

        /// <summary> Constructor </summary>
        /// <remarks>This constructor has no parameter. </remarks>
        public C006()
        {
            oralCavityDesignationCode = string.Empty;
            oralCavityDesignationCode2 = string.Empty;
            oralCavityDesignationCode3 = string.Empty;
            oralCavityDesignationCode4 = string.Empty;
            oralCavityDesignationCode5 = string.Empty;
        }
        #endregion

        #region Public Properties
        /// <summary> ORAL_CAVITY_DESIGNATION_CODE Property</summary>
        /// <remarks> Code identifying designated portion of the mouth: quadrant (maxillary, mandibular, right, left), arch (right/left side of the mouth), dentition (primary, permanent) </remarks>
        public string OralCavityDesignationCode
        {
            get { return oralCavityDesignationCode; }
            set { oralCavityDesignationCode = value; }
        }

        /// <summary> ORAL_CAVITY_DESIGNATION_CODE2 Property </summary>
        /// <remarks> Code identifying designated portion of the mouth: quadrant (maxillary, mandibular, right, left), arch (right/left side of the mouth), dentition (primary, permanent) </remarks>
        public string OralCavityDesignationCode2
        {
            get { return oralCavityDesignationCode2; }
            set { oralCavityDesignationCode2 = value; }
        }

        /// <summary> ORAL_CAVITY_DESIGNATION_CODE3 Property</summary>
        /// <remarks> Code identifying designated portion of the mouth: quadrant (maxillary, mandibular, right, left), arch (right/left side of the mouth), dentition (primary, permanent) </remarks>
        public string OralCavityDesignationCode3
        {
            get { return oralCavityDesignationCode3; }
            set { oralCavityDesignationCode3 = value; }
        }

        /// <summary> ORAL_CAVITY_DESIGNATION_CODE4 Property </summary>
        /// <remarks> Code identifying designated portion of the mouth: quadrant (maxillary, mandibular, right, left), arch (right/left side of the mouth), dentition (primary, permanent) </remarks>
        public string OralCavityDesignationCode4
        {
            get { return oralCavityDesignationCode4; }
            set { oralCavityDesignationCode4 = value; }
        }

        /// <summary> ORAL_CAVITY_DESIGNATION_CODE5 Property </summary>
        /// <remarks> Code identifying designated portion of the mouth: quadrant (maxillary, mandibular, right, left), arch (right/left side of the mouth), dentition (primary, permanent) </remarks>
        public string OralCavityDesignationCode5
        {
            get { return oralCavityDesignationCode5; }
            set { oralCavityDesignationCode5 = value; }
        }

        /// <summary>C006 XML Property</summary>
        /// <remarks>This property returns the xml of the C006 composite. </remarks>
        public override string XML
        {
            get
            {
                StringBuilder sb = new StringBuilder("");

                // A null or empty code is skipped, so the output carries only filled codes in
                // order one to five, for example codes 1 and 3 give two elements.
                if (!string.IsNullOrEmpty(oralCavityDesignationCode))
                {
                    // Values are inserted without escaping, so markup characters in a code pass
                    // straight into the fragment.
                    sb.AppendFormat("<{0}>{1}</{0}>", "ORAL_CAVITY_DESIGNATION_CODE", oralCavityDesignationCode);
                }
                if (!string.IsNullOrEmpty(oralCavityDesignationCode2))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "ORAL_CAVITY_DESIGNATION_CODE2", oralCavityDesignationCode2);
                }
                if (!string.IsNullOrEmpty(oralCavityDesignationCode3))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "ORAL_CAVITY_DESIGNATION_CODE3", oralCavityDesignationCode3);
                }
                if (!string.IsNullOrEmpty(oralCavityDesignationCode4))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "ORAL_CAVITY_DESIGNATION_CODE4", oralCavityDesignationCode4);
                }
                if (!string.IsNullOrEmpty(oralCavityDesignationCode5))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "ORAL_CAVITY_DESIGNATION_CODE5", oralCavityDesignationCode5);
                }

                // The fragment has no outer element, so the containing segment must wrap it.
                return sb.ToString();
            }
        }

        /// <summary>DATA ELEMENTS LIST Property</summary>
        /// <remarks>This property returns a list of data elements contained in this composite. </remarks>
        public List<string> DataElements
        {
            // Built from this instance on each read rather than cached.
            get { return RetrieveProperties(this); }
        }

        #endregion
    }

    /// <summary> C030 Class </summary>
    /// <remarks>This class contains the methods, properties and members of a C030 (composite) that is required for processing.</remarks>
    [Serializable]
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    public class C030 : X12Item, iC030
    {
        #region Private declarations
        /// <summary>
        /// The three positions are held as strings, so no numeric range or format is checked when
        /// they are set.
        /// </summary>
        private string elementPositionInSegment;
        private string componentDataElementPositionInComposite;
        private string repeatingDataElementPosition;
        #endregion

        #region Constructor
        /// <summary><C030/c> Constructor</summary>
        /// <remarks>This constructor has no parameter</remarks>
        public C030()
        {
            // The parameterless constructor leaves RootParent unset, unlike the other constructor.
            elementPositionInSegment = string.Empty;
            componentDataElementPositionInComposite = string.Empty;
            repeatingDataElementPosition = string.Empty;
        }

        /// <summary><C030/c> Constructor</summary>
        /// <remarks>This contructor has 1 parameters</remarks>
        /// <param name="rootParent" type='iX12item'>iX12item rootParent object is required.</param>
        public C030(iX12item rootParent)
            : base(rootParent)
        {
            // RootParent is assigned here as well as being passed to the base constructor, so this
            // class sets it even if the base does not keep it.
            RootParent = rootParent;
            elementPositionInSegment = string.Empty;
            componentDataElementPositionInComposite = string.Empty;
            repeatingDataElementPosition = string.Empty;
        }
        #endregion

        #region Public Properties
        public string ElementPositionInSegment
        {
            get { return this.elementPositionInSegment; }
            set { this.elementPositionInSegment = value; }
        }
        public string ComponentDataElementPositionInComposite
        {
            get { return this.componentDataElementPositionInComposite; }
            set { this.componentDataElementPositionInComposite = value; }
        }
        public string RepeatingDataElementPosition
        {
            get { return this.repeatingDataElementPosition; }
            set { this.repeatingDataElementPosition = value; }
        }

        /// <summary>C030 XML Property</summary>
        /// <remarks>This property returns the xml of the C030 composite. </remarks>
        public override string XML
        {
            get
            {
                StringBuilder sb = new StringBuilder("");
                // Fields left null or empty produce no element, so a C030 with nothing set returns
                // an empty string, which CTX tests before wrapping it.
                if (!string.IsNullOrEmpty(this.elementPositionInSegment))
                {
                    // Element text is written without escaping, so a value holding "<" or "&"
                    // breaks the fragment.
                    sb.AppendFormat("<{0}>{1}</{0}>", "ELEMENT_POSITION_IN_SEGMENT", this.elementPositionInSegment);
                }
                if (!string.IsNullOrEmpty(this.componentDataElementPositionInComposite))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "COMPONENT_DATA_ELEMENT_POSITION_IN_COMPOSITE", this.componentDataElementPositionInComposite);
                }
                if (!string.IsNullOrEmpty(this.repeatingDataElementPosition))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "REPEATING_DATA_ELEMENT_POSITION", this.repeatingDataElementPosition);
                }

                // Returned without an enclosing tag, since CTX wraps this in POSITION_IN_SEGMENT.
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
