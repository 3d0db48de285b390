using System;
using System.Text;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// This class holds the functional group header. All eight elements are strings, so dates,
    /// times and control numbers keep whatever zero padding the caller gives them.
    /// </summary>
    [Serializable]
    [ClassInterface(ClassInterfaceType.None)]
    [ComVisible(true)]
    public class GS : X12Item, iGS
    {
        private string functionalIdentifierCode;
        private string applicationSenderCode;
        private string applicationReceiverCode;
        private string transactionDate;
        private string transactionTime;
        private string groupControlNumber;
        private string responsibleAgencyCode;
        private string versionReleaseIndustryIdentifierCode;

        /// <summary>
        /// All elements start empty, so an unfilled header renders as just the
        /// FUNCTIONAL_GROUP_HEADER wrapper.
        /// </summary>
        public GS()
        {
            functionalIdentifierCode = string.Empty;
            applicationSenderCode = string.Empty;
            applicationReceiverCode = string.Empty;
            transactionDate = string.Empty;
            transactionTime = string.Empty;
            groupControlNumber = string.Empty;
            responsibleAgencyCode = string.Empty;
            versionReleaseIndustryIdentifierCode = string.Empty;
 
        }


        /// <summary>
        /// Functional Identifier Code
        /// </summary>
        public string FunctionalIdentifierCode
        {
            get { return functionalIdentifierCode; }
            set { functionalIdentifierCode = value; }
        }
        /// <summary>
        /// Code identifying the party sending a transmission; codes agreed to by trading partners.
        /// </summary>
        public string ApplicationSenderCode
        {
            get { return applicationSenderCode; }
            set { applicationSenderCode = value; }
        }
        /// <summary>
        /// Code identifying the party receiving a transmission; codes agreed to by trading partners.
        /// </summary>
        public string ApplicationReceiverCode
        {
            get { return applicationReceiverCode; }
            set { applicationReceiverCode = value; }
        }
        /// <summary>
        /// Date expressed as CCYYMMDD
        /// </summary>
        public string TransactionDate
        {
            // The value is stored as given. For example, "20240131" is not parsed or checked
            // against the CCYYMMDD form.
            get { return transactionDate; }
            set { transactionDate = value; }
        }
        /// <summary>
        /// Time expressed in 24-hour clock time as follows: HHMM, or HHMMSS, or HHMMSSD, or HHMMSSDD, where H = hours (00-23), M = minutes (00-59), S = integer seconds (00-59) and DD = decimal seconds; decimal seconds are expressed as follows: D = tenths (0-9) and DD = hundredths (00-99).
        /// </summary>
        public string TransactionTime
        {
            // The value is stored as text, so any of the listed lengths is accepted. For example,
            // "1305" and "130512" are both kept unchanged.
            get { return transactionTime; }
            set { transactionTime = value; }
        }
        /// <summary>
        /// Assigned number originated and maintained by the sender.
        /// </summary>
        public string GroupControlNumber
        {
            // The same number is expected in GE.GroupControlNumber. Nothing here links the two
            // objects, so the caller must keep them equal.
            get { return groupControlNumber; }
            set { groupControlNumber = value; }
        }
        /// <summary>
        /// Code identifying the issuer of the standard; this code is used in conjunction with Data Element 480.
        /// </summary>
        public string ResponsibleAgencyCode
        {
            get { return responsibleAgencyCode; }
            set { responsibleAgencyCode = value; }
        }
        /// <summary>
        /// Code indicating the version, release, subrelease, and industry identifier of the EDI standard being used, including the GS and GE segments; if code in DE455 in GS segment is X, then in DE 480 positions 1-3 are the version number; positions 4-6 are the release and subrelease, level of the version; and positions 7-12 are the industry or trade association identifiers (optionally assigned by user); if code in DE455 in GS segment is T, then other formats are allowed.
        /// </summary>
        public string VersionReleaseIndustryIdentifierCode
        {
            get { return versionReleaseIndustryIdentifierCode; }
            set { versionReleaseIndustryIdentifierCode = value; }
        }

        /// <summary>
        /// Elements are written in fixed order, each only when it is non-null and non-empty. Values
        /// are inserted without escaping.
        /// </summary>
        public override string XML
        {
            get
            {
                StringBuilder builder = new StringBuilder("<FUNCTIONAL_GROUP_HEADER>");
                if (!string.IsNullOrEmpty(functionalIdentifierCode))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "FUNCTIONAL_IDENTIFIER_CODE", functionalIdentifierCode);
                }
                if (!string.IsNullOrEmpty(applicationSenderCode))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "APPLICATION_SENDER_CODE", applicationSenderCode);
                }
                if (!string.IsNullOrEmpty(applicationReceiverCode))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "APPLICATION_RECEIVER_CODE", applicationReceiverCode);
                }
                if (!string.IsNullOrEmpty(transactionDate))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "TRANSACTION_DATE", transactionDate);
                }
                if (!string.IsNullOrEmpty(transactionTime))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "TRANSACTION_TIME", transactionTime);
                }
                if (!string.IsNullOrEmpty(groupControlNumber))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "GROUP_CONTROL_NUMBER", groupControlNumber);
                }
                if (!string.IsNullOrEmpty(responsibleAgencyCode))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "RESPONSIBLE_AGENCY_CODE", responsibleAgencyCode);
                }
                if (!string.IsNullOrEmpty(versionReleaseIndustryIdentifierCode))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "VERSION_RELEASE_INDUSTRY_IDENTIFIER_CODE", versionReleaseIndustryIdentifierCode);
                }
                builder.Append("</FUNCTIONAL_GROUP_HEADER>");
                return builder.ToString();
            }
        }

        /// <summary>
        /// The element list is built from this instance's properties on every read.
        /// </summary>
        public System.Collections.Generic.List<string> DataElements
        {
            get
            {
                return RetrieveProperties(this);
            }
        }
    }
}
