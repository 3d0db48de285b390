/*
 * Holds four string elements of an error-identification segment and renders them as an XML
 * fragment wrapped in ERROR_IDENTIFICATION tags. The only constructor takes no parent and sets
 * every element to an empty string. XML appends one tagged element per non-empty value in a fixed
 * order, and DataElements hands the instance to the inherited RetrieveProperties.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
    [Serializable]
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    public class IK3 : X12Item, iIK3
    {
        #region Local Variable declaration
        /// <summary>
        /// All four fields start as empty strings; a setter may store null, which XML treats the
        /// same as empty.
        /// </summary>
        private string segmentIdCode;
        private string segmentPositionInTransactionSet;
        private string loopIdentifierCode;
        private string implementationSegmentSyntaxErrorCode; 
        #endregion

        #region Constructor
        /// <summary><IK3/c> Constructor</summary>
        /// <remarks>This constructor has no parameter</remarks>
        public IK3()
        {
            this.segmentIdCode = string.Empty;
            this.segmentPositionInTransactionSet = string.Empty;
            this.loopIdentifierCode = string.Empty;
            this.implementationSegmentSyntaxErrorCode = string.Empty;
        }
        #endregion

        #region Public Properties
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
        public string ImplementationSegmentSyntaxErrorCode
        {
            get { return this.implementationSegmentSyntaxErrorCode; }
            set { this.implementationSegmentSyntaxErrorCode = value; }
        }

        /// <summary>IK3 XML Property</summary>
        /// <remarks>This property returns the xml of the IK3 segment. </remarks>
        public override string XML
        {
            get
            {
                // The wrapper is written even when every field is empty, giving
                // <ERROR_IDENTIFICATION></ERROR_IDENTIFICATION>.
                StringBuilder sb = new StringBuilder("<ERROR_IDENTIFICATION>");

                // Each check skips null or empty values, so a field set back to string.Empty
                // disappears from the output instead of leaving an empty tag.
                if (!string.IsNullOrEmpty(this.segmentIdCode))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "SEGMENT_ID_CODE", this.segmentIdCode);
                }
                if (!string.IsNullOrEmpty(this.segmentPositionInTransactionSet))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "SEGMENT_POSITION_IN_TRANSACTION_SET ", this.segmentPositionInTransactionSet);
                }
                if (!string.IsNullOrEmpty(this.loopIdentifierCode))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "LOOP_IDENTIFIER_CODE", this.loopIdentifierCode);
                }
                if (!string.IsNullOrEmpty(this.implementationSegmentSyntaxErrorCode))
                {
                    // Values are inserted as-is with no escaping of markup characters in the text.
                    sb.AppendFormat("<{0}>{1}</{0}>", "IMPLEMENTATION_SEGMENT_SYNTAX_ERROR_CODE", this.implementationSegmentSyntaxErrorCode);
                }

                // With SegmentIdCode "NM1" and the rest empty, the result is
                // <ERROR_IDENTIFICATION><SEGMENT_ID_CODE>NM1</SEGMENT_ID_CODE></ERROR_IDENTIFICATION>.
                sb.Append("</ERROR_IDENTIFICATION>");

                return sb.ToString();
            }
        }

        /// <summary>DATA ELEMENTS LISTING Property</summary>
        /// <remarks>This property returns a list of data elements contained in this segment. </remarks>
        public List<string> DataElements
        {
            // The list comes entirely from the inherited RetrieveProperties, called with this
            // instance.
            get { return RetrieveProperties(this); }
        }
        #endregion
    }
}
