using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary> C005 Class </summary>
    /// <remarks>This class contains the methods, properties and members of a C005 (composite) that is required for processing.</remarks>
    [Serializable]
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    public class C005 : X12Item, iC005
    {
        #region Local Variable declaration
        /// <summary>
        /// The five fields are all initialised to empty in the constructor, so a fresh object
        /// renders no XML and no property reads as null.
        /// </summary>
        private string toothSurfaceCode;
        private string toothSurfaceCode2;
        private string toothSurfaceCode3;
        private string toothSurfaceCode4;
        private string toothSurfaceCode5;
        #endregion

        #region Constructor

        /// <summary> Constructor </summary>
        /// <remarks>This constructor has no parameter. </remarks>
        public C005()
        {
            toothSurfaceCode = string.Empty;
            toothSurfaceCode2 = string.Empty;
            toothSurfaceCode3 = string.Empty;
            toothSurfaceCode4 = string.Empty;
            toothSurfaceCode5 = string.Empty;
        }
        #endregion

        #region Public Properties
        /// <summary> TOOTH_SURFACE_CODE Property</summary>
        /// <remarks> Code that represents the permanent portion of the tooth (e.g., Buccal, Distal, Facial) </remarks>
        public string ToothSurfaceCode
        {
            get { return toothSurfaceCode; }
            set { toothSurfaceCode = value; }
        }

        /// <summary> TOOTH_SURFACE_CODE2 Property </summary>
        /// <remarks> Code that represents the permanent portion of the tooth (e.g., Buccal, Distal, Facial) </remarks>
        public string ToothSurfaceCode2
        {
            get { return toothSurfaceCode2; }
            set { toothSurfaceCode2 = value; }
        }

        /// <summary> TOOTH_SURFACE_CODE3 Property</summary>
        /// <remarks> Code that represents the permanent portion of the tooth (e.g., Buccal, Distal, Facial) </remarks>
        public string ToothSurfaceCode3
        {
            get { return toothSurfaceCode3; }
            set { toothSurfaceCode3 = value; }
        }

        /// <summary> TOOTH_SURFACE_CODE4 Property </summary>
        /// <remarks> Code that represents the permanent portion of the tooth (e.g., Buccal, Distal, Facial) </remarks>
        public string ToothSurfaceCode4
        {
            get { return toothSurfaceCode4; }
            set { toothSurfaceCode4 = value; }
        }

        /// <summary> TOOTH_SURFACE_CODE5 Property </summary>
        /// <remarks> Code that represents the permanent portion of the tooth (e.g., Buccal, Distal, Facial) </remarks>
        public string ToothSurfaceCode5
        {
            get { return toothSurfaceCode5; }
            set { toothSurfaceCode5 = value; }
        }

        /// <summary>C005 XML Property</summary>
        /// <remarks>This property returns the xml of the C005 composite. </remarks>
        public override string XML
        {
            get
            {
                StringBuilder sb = new StringBuilder("");

                // Each field is written only when it holds text, so an empty or null field leaves
                // out its element entirely rather than writing an empty tag.
                if (!string.IsNullOrEmpty(toothSurfaceCode))
                {
                    // Values go into the element text unescaped, so a value holding characters
                    // such as "<" or "&" yields a fragment that will not parse as XML.
                    sb.AppendFormat("<{0}>{1}</{0}>", "TOOTH_SURFACE_CODE", toothSurfaceCode);
                }
                if (!string.IsNullOrEmpty(toothSurfaceCode2))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "TOOTH_SURFACE_CODE2", toothSurfaceCode2);
                }
                if (!string.IsNullOrEmpty(toothSurfaceCode3))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "TOOTH_SURFACE_CODE3", toothSurfaceCode3);
                }
                if (!string.IsNullOrEmpty(toothSurfaceCode4))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "TOOTH_SURFACE_CODE4", toothSurfaceCode4);
                }
                if (!string.IsNullOrEmpty(toothSurfaceCode5))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "TOOTH_SURFACE_CODE5", toothSurfaceCode5);
                }

                // No wrapping element is added; the caller that embeds this composite supplies the
                // enclosing tag, and an empty object returns an empty string.
                return sb.ToString();
            }
        }

        /// <summary>DATA ELEMENTS LISTING Property</summary>
        /// <remarks>This property returns a list of data elements contained in this composite. </remarks>
        public List<string> DataElements
        {
            // The list is built from this instance by the base class on each read.
            get { return RetrieveProperties(this); }
        }

        #endregion
    }
}
