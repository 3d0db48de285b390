using System;
using System.Pegasus.Common;
using System.Runtime.InteropServices;
using System.Xml.Serialization;
using System.Collections.Generic;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Implementation Data Element Segment ([Error Identification])
    ///
    /// 1) This IK4 segment is used to indicate errors at the data element and component level through the use of unique identifiers indicating the position of the data element or component in error.
    /// 2) The use of this segment is valid for any Accredited Standards Committee X12 implementation guideline to provide the sender a consistent method for providing error notification for data elements and components violating the HIPPA data element and component requirements of the implementation guideline.
    /// 3) When the IK4 segment is used for error notification, the IK4 must be used in concert with the segment(s) that triggered the error, usually an IK3, preceded by the segment in error.
    /// 4) Customers using this segment must work closely with their vendor for proper implementation and use of the segment(s).
    /// </summary>
    [Serializable()]
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    public class IK4 : X12Item, iIK4
    {
        #region Private Properties

        private C030 positionInSegment;
        private string dataElementReferenceNumber;
        private string implementationDataElementSyntaxErrorCode;
        private string copyOfBadDataElement;

        #endregion

        #region Constructor

        /// <summary>
        /// Every string starts as empty rather than null, so the XML getter can test each field
        /// with IsNullOrEmpty. The composite is created here so that its XML can be read without a
        /// null check.
        /// </summary>
        public IK4()
        {
            // The XML getter reads positionInSegment.XML with no null check. Assigning null to
            // PositionInSegment later makes that getter throw.
            positionInSegment = new C030();
            dataElementReferenceNumber = string.Empty;
            implementationDataElementSyntaxErrorCode = string.Empty;
            copyOfBadDataElement = string.Empty;
        }

        #endregion

        #region Public Properties

        /// <summary>
        /// C030 Position in Segment Composite (Data Element ID: 450M-C030)
        /// **REQUIRED
        /// Error Position Values
        ///
        /// ID 447   R/M *   The use of position within the segment or composite is designed to identify the data element or composite causing the error by its position within the segment or composite starting from one. The position for components is identified by their absolute position. The identification of the position of data elements within composites is determined by the separators. If the syntax error notification is applied to the component level, then the component separators must be defined. If the data element separators of the segment are used, then the syntax error must not be applied to the component level. When using this segment, both primary and secondary identification should be supplied. Some of the suggested data element and component identifiers such as name are subject to change over time while position, reference designator, and code values are less susceptibile to code revision. This will allow the use of name as the primary identifier and the use of secondary identifiers such as code and position of adecquate detail to reliably identify the error element or component over time.
        /// </summary>
        public C030 PositionInSegment
        {
            get { return positionInSegment; }
            set { positionInSegment = value; }
        }

        /// <summary>
        /// Data Element Reference Number (Data Element ID: 447M-451)
        /// **REQUIRED
        /// </summary>
        public String DataElementReferenceNumber
        {
            get { return dataElementReferenceNumber; }
            set { dataElementReferenceNumber = value; }
        }

        /// <summary>
        /// Implementation Data Element Syntax Error Code (Data Element ID: 447M-618)
        /// **REQUIRED
        /// </summary>
        public String ImplementationDataElementSyntaxErrorCode
        {
            get { return implementationDataElementSyntaxErrorCode; }
            set { implementationDataElementSyntaxErrorCode = value; }
        }

        /// <summary>
        /// Copy of Bad Data Element (Data Element ID: 447M-620)
        /// </summary>
        public String CopyOfBadDataElement
        {
            get { return copyOfBadDataElement; }
            set { copyOfBadDataElement = value; }
        }
        #endregion
        /// <summary>
        /// Builds the xml for this object
        /// </summary>
        public override string XML
        {
            // Writes the segment as one wrapper element with one child per populated element, in a
            // fixed order. Null and empty values produce no child element, so a new object yields
            // only the empty wrapper. Values are inserted as given, except the copy of the bad data
            // element, which is XML-escaped.
            get
            {
                //start XML string and add main node for group
                StringBuilder xml = new StringBuilder("<IMPLEMENTATION_DATA_ELEMENT_NOTE>");
                //add data elements and extended properties
                if (!String.IsNullOrEmpty(positionInSegment.XML))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "POSITION_IN_SEGMENT", positionInSegment.XML);
                }
                if (!String.IsNullOrEmpty(dataElementReferenceNumber))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "DATA_ELEMENT_REFERENCE_NUMBER ", dataElementReferenceNumber);
                }
                if (!String.IsNullOrEmpty(implementationDataElementSyntaxErrorCode))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "IMPLEMENTATION_DATA_ELEMENT_SYNTAX_ERROR_CODE", implementationDataElementSyntaxErrorCode);
                }
                if (!String.IsNullOrEmpty(copyOfBadDataElement))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "COPY_OF_BAD_DATA_ELEMENT", System.Security.SecurityElement.Escape(copyOfBadDataElement));
                }
                //close main note
                xml.Append("</IMPLEMENTATION_DATA_ELEMENT_NOTE>");


                // A new string is built on every read, so later changes to the properties show up
                // the next time XML is read.
                return xml.ToString();
            }
        }

        /// <summary>
        /// Computed by the base-class helper on every read, not cached. The list reflects the
        /// property values at the time of the call.
        /// </summary>
        public List<string> DataElements
        {
            get { return RetrieveProperties(this); }
        }
    }
}
