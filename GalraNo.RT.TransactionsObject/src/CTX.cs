/*
 * Holds a context segment as three string elements and three composite objects (C998, C030, C999)
 * and renders them as an XML fragment. Both constructors set the strings to empty and create fresh
 * empty composites, so a new instance renders only the wrapper tags. XML reads each composite's
 * own XML and nests it under a named element only when that text is non-empty. String elements
 * that are null or empty are skipped, and output order follows the fixed order of the checks.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary> CTX Class </summary>
    /// <remarks>This class contains the methods, properties and members of a CTX (segment) that is required for processing.</remarks>
    [Serializable]
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    public class CTX : X12Item, iCTX
    {
        #region Local Variable declaration
        /// <summary>
        /// Composite fields are owned by this segment; the XML getter dereferences them, so they
        /// must be non-null whenever XML is read.
        /// </summary>
        private C998 contextIdentification;
        private string segmentIdCode;
        private string segmentPositionInTransactionSet;
        private string loopIdentifierCode;
        private C030 positionInSegment;
        private C999 referenceInSegment;
        #endregion

        #region Constructor
        /// <summary><CTX/c> Constructor</summary>
        /// <remarks>This constructor has no parameter</remarks>
        public CTX()
        {
            // Creating empty composites here rather than leaving nulls lets XML call .XML on each
            // one without a null check.
            this.contextIdentification = new C998();
            this.segmentIdCode = string.Empty;
            this.segmentPositionInTransactionSet = string.Empty;
            this.loopIdentifierCode = string.Empty;
            this.positionInSegment = new C030();
            this.referenceInSegment = new C999();
        }

        /// <summary><CTX/c> Constructor</summary>
        /// <remarks>This contructor has 1 parameters</remarks>
        /// <param name="rootParent" type='iX12item'>iX12item rootParent object is required.</param>
        public CTX(iX12item rootParent)
            : base(rootParent)
        {
            RootParent = rootParent;
            this.contextIdentification = new C998();
            this.segmentIdCode = string.Empty;
            this.segmentPositionInTransactionSet = string.Empty;
            this.loopIdentifierCode = string.Empty;
            this.positionInSegment = new C030();
            this.referenceInSegment = new C999();
        }
        #endregion

        #region Public Properties
        /// <summary>
        /// The setter accepts any instance, including one shared with another segment; changes
        /// through either reference show up in both outputs.
        /// </summary>
        public C998 ContextIdentification
        {
            get { return this.contextIdentification; }
            set { this.contextIdentification = value; }
        }
        public string SegmentIdCode
        {
            get { return this.segmentIdCode; }
            set { this.segmentIdCode = value; }
        }
        public string SegmentPositionInTransactionSet
        {
            get { return this.segmentPositionInTransactionSet; }
            set { this.segmentPositionInTransactionSet = value; }
        }
        public string LoopIdentifierCode
        {
            get { return this.loopIdentifierCode; }
            set { this.loopIdentifierCode = value; }
        }
        public C030 PositionInSegment
        {
            get { return this.positionInSegment; }
            set { this.positionInSegment = value; }
        }
        public C999 ReferenceInSegment
        {
            get { return this.referenceInSegment; }
            set { this.referenceInSegment = value; }
        }

        /// <summary>CTX XML Property</summary>
        /// <remarks>This property returns the xml of the CTX segment. </remarks>
        public override string XML
        {
            get
            {
                StringBuilder sb = new StringBuilder("<CONTEXT>");

                // A composite with all fields empty returns an empty string, so this check drops
                // the whole CONTEXT_IDENTIFICATION element rather than emitting an empty tag pair.
                if (!string.IsNullOrEmpty(this.contextIdentification.XML))
                {
                    // The composite's XML is built again here, so its output is computed twice per
                    // call; the nested text is inserted as-is, already tagged by the composite.
                    sb.AppendFormat("<{0}>{1}</{0}>", "CONTEXT_IDENTIFICATION", this.contextIdentification.XML);
                }
                if (!string.IsNullOrEmpty(this.segmentIdCode))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "SEGMENT_ID_CODE", this.segmentIdCode);
                }
                if (!string.IsNullOrEmpty(this.segmentPositionInTransactionSet))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "SEGMENT_POSITION_IN_TRANSACTION_SET", this.segmentPositionInTransactionSet);
                }
                if (!string.IsNullOrEmpty(this.loopIdentifierCode))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "LOOP_IDENTIFIER_CODE", this.loopIdentifierCode);
                }
                // Same rule as the other composites: with only RepeatingDataElementPosition set to
                // "2", this yields
                // <POSITION_IN_SEGMENT><REPEATING_DATA_ELEMENT_POSITION>2</REPEATING_DATA_ELEMENT_POSITION></POSITION_IN_SEGMENT>.
                if (!string.IsNullOrEmpty(this.positionInSegment.XML))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "POSITION_IN_SEGMENT", this.positionInSegment.XML);
                }
                if (!string.IsNullOrEmpty(this.referenceInSegment.XML))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "REFERENCE_IN_SEGMENT", referenceInSegment.XML);
                }

                // The wrapper is always closed, so with SegmentIdCode "NM1" and nothing else set
                // the result is <CONTEXT><SEGMENT_ID_CODE>NM1</SEGMENT_ID_CODE></CONTEXT>.
                sb.Append("</CONTEXT>");

                return sb.ToString();
            }
        }

        /// <summary>DATA ELEMENTS LISTING Property</summary>
        /// <remarks>This property returns a list of data elements contained in this segment. </remarks>
        public List<string> DataElements
        {
            // Passes this instance to the inherited RetrieveProperties and returns whatever list
            // it builds.
            get { return RetrieveProperties(this); }
        }
        #endregion
    }
}
