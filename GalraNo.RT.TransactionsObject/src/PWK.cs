using System;
using System.Pegasus.Common;
using System.Runtime.InteropServices;
using System.Xml.Serialization;
using System.Collections.Generic;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Additional Information ([Additional Information])
    /// 
    /// 1) This PWK segment contains the codes passed from the Operators to the internal system explaining how and who is requesting the paper documentation and video or other electronic data.
    /// 2) The PWK07 is an align all (AA) qualifier that is a constant within the transaction.
    /// </summary>
    [Serializable()]
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    public class PWK : X12Item, iPWK
    {
        #region Private Properties

        private string reportTransmissionCode;
        private string reportTypeCode;
        private string reportCopiesNeeded;
        private string entityIdentifierCode;
        private string identificationCodeQualifier;
        private string identificationCode;
        private string description;
        private string actionsIndicated;
        private string requestCategoryCode;
        #endregion

        #region Constructor

        /// <summary>
        /// All nine elements start empty, so a new PWK renders as an empty ADDITIONAL_INFORMATION
        /// element.
        /// </summary>
        public PWK()
        {
            reportTransmissionCode = string.Empty;
            reportTypeCode = string.Empty;
            reportCopiesNeeded = string.Empty;
            entityIdentifierCode = string.Empty;
            identificationCodeQualifier = string.Empty;
            identificationCode = string.Empty;
            description = string.Empty;
            actionsIndicated = string.Empty;
            requestCategoryCode = string.Empty;
        }
        #endregion

        #region Public Properties

        /// <summary>
        /// Format: ID Min Length: 2; Max Length: 2
        /// [M]Report Transmission Code (Data Element ID: ID 755M, AA)
        /// </summary>
        public String ReportTransmissionCode
        {
            get { return reportTransmissionCode; }
            set { reportTransmissionCode = value; }
        }

        /// <summary>
        /// Format: ID Min Length: 2; Max Length: 2
        /// [C]Report Type Code (Data Element ID: ID 756C)
        /// </summary>
        public String ReportTypeCode
        {
            get { return reportTypeCode; }
            set { reportTypeCode = value; }
        }

        /// <summary>
        /// Format: N0 Min Length: Max Length: 2
        /// [O]Report Copies Needed (Data Element ID: 757N)
        /// </summary>
        public String ReportCopiesNeeded
        {
            // The copy count is kept as a string, so no numeric range is enforced here. Zero is
            // written as the text given, while an empty value is omitted.
            get { return reportCopiesNeeded; }
            set { reportCopiesNeeded = value; }
        }

        /// <summary>
        /// Format: ID Min Length: 2; Max Length: 2
        /// [O]Entity Identifier Code (Data Element ID: ID E98)
        /// </summary>
        public String EntityIdentifierCode
        {
            get { return entityIdentifierCode; }
            set { entityIdentifierCode = value; }
        }

        /// <summary>
        /// Format: ID Min Length: 2; Max Length: 2
        /// [R]Identification Code Qualifier (Data Element ID: ID: SV: ZZ)
        /// </summary>
        public String IdentificationCodeQualifier
        {
            get { return identificationCodeQualifier; }
            set { identificationCodeQualifier = value; }
        }

        /// <summary>
        /// Format: AN Min Length: Max Length: 80
        /// [R]Identification Code (Data Element ID: 67R)
        /// </summary>
        public String IdentificationCode
        {
            get { return identificationCode; }
            set { identificationCode = value; }
        }

        /// <summary>
        /// Format: AN Min Length: Max Length: 80
        /// [O]Description (Data Element ID: ID 352O)
        /// </summary>
        public String Description
        {
            get { return description; }
            set { description = value; }
        }

        /// <summary>
        /// ActionsIndicated
        /// </summary>
        public String ActionsIndicated
        {
            // ActionsIndicated and RequestCategoryCode have no format notes of their own. Any
            // string is accepted and written out.
            get { return actionsIndicated; }
            set { actionsIndicated = value; }
        }

        /// <summary>
        /// Request Category Code
        /// </summary>
            public String RequestCategoryCode
            {
                get { return requestCategoryCode; }
                set { requestCategoryCode = value; }
            }
        /// <summary>
        /// Builds the xml for this object
        /// </summary>
        public override string XML
        {
            // Children are emitted in the same order as the fields are declared. Null or empty
            // values are skipped, and the remaining children keep their relative order.
            get
            {
                //start XML string and add main node for group
                StringBuilder xml = new StringBuilder("<ADDITIONAL_INFORMATION>");
                //add data elements and extended properties
                if (!String.IsNullOrEmpty(reportTransmissionCode))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "REPORT_TRANSMISSION_CODE", reportTransmissionCode);
                }
                if (!String.IsNullOrEmpty(reportTypeCode))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "REPORT_TYPE_CODE ", reportTypeCode);
                }
                if (!String.IsNullOrEmpty(reportCopiesNeeded))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "REPORT_COPIES_NEEDED ", reportCopiesNeeded);
                }
                if (!String.IsNullOrEmpty(entityIdentifierCode))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "ENTITY_IDENTIFIER_CODE ", entityIdentifierCode);
                }
                if (!String.IsNullOrEmpty(identificationCodeQualifier))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "IDENTIFICATION_CODE_QUALIFIER", identificationCodeQualifier);
                }
                if (!String.IsNullOrEmpty(identificationCode))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "IDENTIFICATION_CODE", identificationCode);
                }
                if (!String.IsNullOrEmpty(description))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "DESCRIPTION", description);
                }
                // This reads through the property rather than the field. The getter returns the
                // field unchanged, so the output is the same as reading actionsIndicated directly.
                if (!String.IsNullOrEmpty(ActionsIndicated))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "ACTIONS_INDICATED", ActionsIndicated);
                }
                if (!String.IsNullOrEmpty(requestCategoryCode))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "REQUEST_CATEGORY_CODE", requestCategoryCode);
                }
                xml.Append("</ADDITIONAL_INFORMATION>");
                // A new string is built on each read, so later changes to the properties are
                // reflected on the next read.
                return xml.ToString();
            }
        }

        public List<string> DataElements
        {
            // Delegates to the base-class helper on every read. The result is not cached.
            get { return RetrieveProperties(this); }
        }

        # endregion
    }
}
