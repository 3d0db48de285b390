/*
 * Models one prescription transaction-feed record as a set of string fields that can be filled
 * from a database row and written out as a fixed-width text line. SetValue maps each column name
 * of a row to a field. After the base reader constructor returns, the constructor body turns nulls
 * into empty strings and fills in defaults. Each property getter trims its value and then pads or
 * cuts it to the width given in the size constants. ToTransfeedReportString joins those getters,
 * in layout order, into one 500-character line. Save inserts that line, together with a few key
 * fields, as a new row in rxh_transaction_feed.
 */
namespace GalraNo.LanteTo
{
    using System;
    using System.Data;
    using System.Collections.Generic;
    using System.Text;

    using GalraNo.Data;
    using GalraNo.GaldaRel.Data;

    /// <summary>
    /// This class represents a single E-Transaction Feed record.
    /// </summary>
    [Serializable]
    public class ERXTransFeed : GalraNo.GaldaRel.NGWebObject
    {

        #region Private Fields

        #region Defintion of record size

        /// <summary>
        /// These are the widths, in characters, of each slot of the report line. Taken in the order
        /// ToTransfeedReportString writes them, they add up to 500. Changing any width shifts the
        /// offset of every later slot.
        /// </summary>
        private const int SIZE_VENDOR_KEY = 3;

        private const int SIZE_FILE_DATE = 8;       // yyyymmdd

        private const int SIZE_FILE_TIME = 6;       // hhmmss

        private const int SIZE_RXID = 35;

        private const int SIZE_TRANSACTION_TYPE = 1;

        private const int SIZE_PROCESSED_FLAG = 1;

        private const int SIZE_MEMBER_NUMBER = 20;
        
        private const int SIZE_GROUP_NUMBER = 18;

        private const int SIZE_DATE_OF_SERVICE = 8;

        private const int SIZE_FORMULARY_ID = 5;

        private const int SIZE_RX_COUNT_BY_PRESCRIBER = 2;

        private const int SIZE_IPOC_MESSAGE_ID = 30;

        private const int SIZE_PATIENT_LAST_NAME = 35;

        private const int SIZE_PATIENT_FIRST_NAME = 35;

        private const int SIZE_PATIENT_DOB = 8;

        private const int SIZE_PATIENT_RELATIONSHIP_CODE = 2;

        private const int SIZE_PRESCRIBER_ID = 35;

        private const int SIZE_PRESCRIBER_ID_QUALIFER = 3;

        private const int SIZE_PRESCRIBER_STATE_QUALIFIER = 2;

        private const int SIZE_PRESCRIBER_FIRST_NAME = 30;

        private const int SIZE_PRESCRIBER_LAST_NAME = 30;

        private const int SIZE_PRESCRIBER_ZIP_CODE = 9;

        private const int SIZE_RX_COUNT = 2;

        private const int SIZE_SUBMITTED_DIAGNOSIS_CODE = 15;

        private const int SIZE_ORIGINAL_DRUG_ID = 35;

        private const int SIZE_ORIGINAL_DRUG_ID_QUALIFIER = 3;

        private const int SIZE_ORIGINAL_DRUG_FORMULARY_STATUS = 1;

        private const int SIZE_MESSAGE_TYPE = 10;

        private const int SIZE_PRESCRIBED_DRUG_ID = 35;

        private const int SIZE_PRESCRIBED_DRUG_ID_QUALIFIER = 3;

        private const int SIZE_PRESCRIBED_DRUG_FORMULARY_STATUS = 1;

        private const int SIZE_REFILL_COUNT = 2;

        private const int SIZE_TOTAL_RX_COUNT_FOR_PRESCRIBER = 5;
        
        private const int SIZE_TOTAL_REFILL_COUNT_FOR_PRESCRIBER = 5;

        /// <summary>
        /// Blank padding written between the prescriber refill total and the error message.
        /// </summary>
        private const int SIZE_FILLER = 32;

        private const int SIZE_ERROR_MESSAGE = 25;

        #endregion

        private string m_NXPracticeID;
        private string m_LastErrorMessage;

        /// <summary>
        /// These fields hold raw, untrimmed values; trimming, padding and cutting to width happen
        /// only when the property getters read them.
        /// </summary>
        private string m_VendorKey;
        private string m_FileDate;
        private string m_FileTime;
        private string m_RXId;
        private string m_TransactionType;
        private string m_ProcessedFlag;
        private string m_MemberNumber;
        private string m_GroupNumber;
        private string m_DateOfService;
        private string m_FormularyID;
        private string m_RXCountByProvider;
        private string m_IPOCMessageID;
        private string m_PatientLastName;
        private string m_PatientFirstName;
        private string m_PatientDOB;
        private string m_PatientRelationShip;
        private string m_PrescriberID;
        private string m_PrescriberIDQualifier;
        private string m_PrescribeStateQualifier;
        private string m_PrescriberLastName;
        private string m_PrescriberFirstName;
        private string m_PrescriberZipCode;
        private string m_RXCount;
        private string m_SubmittedDiagnosisCode;
        private string m_OriginalDrugID;
        private string m_OriginalDrugQualifier;
        private string m_OriginalDrugFormularyStatus;
        private string m_MessageType;
        private string m_PrescribedDrugID;
        private string m_PrescribedDrugIDQualifier;
        private string m_PrescribedDrugFormularyStatus;
        private string m_RefillCount;
        private string m_TotalRXCountForPrescriber;
        private string m_TotalRefillCountForPrescriber;
        private string m_ErrorMessage;
        #endregion

        /// <summary>
        /// Safe constructor.
        /// </summary>
        public ERXTransFeed()
        {
            // Every field starts as an empty string because the getters call Trim and would throw
            // on null.
            m_NXPracticeID = String.Empty;
            m_LastErrorMessage = String.Empty;
            m_VendorKey = String.Empty;
            m_FileDate = String.Empty;
            m_FileTime = String.Empty;
            m_RXId = String.Empty;
            m_TransactionType = String.Empty;
            m_ProcessedFlag = String.Empty;
            m_MemberNumber = String.Empty;
            m_GroupNumber = String.Empty;
            m_DateOfService = String.Empty;
            m_FormularyID = String.Empty;
            m_RXCountByProvider = String.Empty;
            m_IPOCMessageID = String.Empty;
            m_PatientLastName = String.Empty;
            m_PatientFirstName = String.Empty;
            m_PatientDOB = String.Empty;
            m_PatientRelationShip = String.Empty;
            m_PrescriberID = String.Empty;
            m_PrescriberIDQualifier = String.Empty;
            m_PrescribeStateQualifier = String.Empty;
            m_PrescriberLastName = String.Empty;
            m_PrescriberFirstName = String.Empty;
            m_PrescriberZipCode = String.Empty;
            m_RXCount = String.Empty;
            m_SubmittedDiagnosisCode = String.Empty;
            m_OriginalDrugID = String.Empty;
            m_OriginalDrugQualifier = String.Empty;
            m_OriginalDrugFormularyStatus = String.Empty;
            m_MessageType = String.Empty;
            m_PrescribedDrugID = String.Empty;
            m_PrescribedDrugIDQualifier = String.Empty;
            m_PrescribedDrugFormularyStatus = String.Empty;
            m_RefillCount = String.Empty;
            m_TotalRXCountForPrescriber = String.Empty;
            m_TotalRefillCountForPrescriber = String.Empty;
            m_ErrorMessage = String.Empty;

            // Each new record gets its own random GUID string as its Id.
            this.Id = Guid.NewGuid().ToString();
        }

        /// <summary>
        /// Constructor to create a new object from database record.
        /// </summary>
        public ERXTransFeed(IDataReader r) 
            : base(r)
        {
            // Any field that no column assigned is still null once the base constructor returns.
            // These lines turn such fields into empty strings so the getters can trim them.
            m_NXPracticeID = m_NXPracticeID ?? String.Empty;
            m_LastErrorMessage = m_LastErrorMessage ?? String.Empty;
            m_VendorKey = m_VendorKey ?? String.Empty;
            m_FileDate = m_FileDate ?? String.Empty;
            m_FileTime = m_FileTime ?? String.Empty;
            m_RXId = m_RXId ?? String.Empty;
            m_TransactionType = m_TransactionType ?? String.Empty;
            m_ProcessedFlag = m_ProcessedFlag ?? String.Empty;
            m_MemberNumber = m_MemberNumber ?? String.Empty;
            m_GroupNumber = m_GroupNumber ?? String.Empty;
            m_DateOfService = m_DateOfService ?? String.Empty;
            m_FormularyID = m_FormularyID ?? String.Empty;
            m_RXCountByProvider = m_RXCountByProvider ?? String.Empty;
            m_IPOCMessageID = m_IPOCMessageID ?? String.Empty;
            m_PatientLastName = m_PatientLastName ?? String.Empty;
            m_PatientFirstName = m_PatientFirstName ?? String.Empty;
            m_PatientDOB = m_PatientDOB ?? String.Empty;
            m_PatientRelationShip = m_PatientRelationShip ?? String.Empty;
            m_PrescriberID = m_PrescriberID ?? String.Empty;
            m_PrescriberIDQualifier = m_PrescriberIDQualifier ?? String.Empty;
            m_PrescribeStateQualifier = m_PrescribeStateQualifier ?? String.Empty;
            m_PrescriberLastName = m_PrescriberLastName ?? String.Empty;
            m_PrescriberFirstName = m_PrescriberFirstName ?? String.Empty;
            m_PrescriberZipCode = m_PrescriberZipCode ?? String.Empty;
            m_RXCount = m_RXCount ?? String.Empty;
            m_SubmittedDiagnosisCode = m_SubmittedDiagnosisCode ?? String.Empty;
            m_OriginalDrugID = m_OriginalDrugID ?? String.Empty;
            m_OriginalDrugQualifier = m_OriginalDrugQualifier ?? String.Empty;
            m_OriginalDrugFormularyStatus = m_OriginalDrugFormularyStatus ?? String.Empty;
            m_MessageType = m_MessageType ?? String.Empty;
            m_PrescribedDrugID = m_PrescribedDrugID ?? String.Empty;
            m_PrescribedDrugIDQualifier = m_PrescribedDrugIDQualifier ?? String.Empty;
            m_PrescribedDrugFormularyStatus = m_PrescribedDrugFormularyStatus ?? String.Empty;
            m_RefillCount = m_RefillCount ?? String.Empty;
            m_TotalRXCountForPrescriber = m_TotalRXCountForPrescriber ?? String.Empty;
            m_TotalRefillCountForPrescriber = m_TotalRefillCountForPrescriber ?? String.Empty;
            m_ErrorMessage = m_ErrorMessage ?? String.Empty;

            // Whatever Id the base constructor assigned is replaced with a new GUID, so Save
            // always inserts under a new id.
            this.Id = Guid.NewGuid().ToString();

            // Validate codes
            if (m_RXCountByProvider == "")
            {
                // An empty prescriber count defaults to "01".
                m_RXCountByProvider = "01";
            }

            // A missing drug-id qualifier defaults to NDC. Only an exact empty string triggers the
            // default: a value made of spaces is kept here and later trimmed to blank by the
            // getter.
            if (m_PrescribedDrugIDQualifier == "")
            {
                m_PrescribedDrugIDQualifier = "NDC";
            }
            if (m_OriginalDrugQualifier == "")
            {
                m_OriginalDrugQualifier = "NDC";
            }
        }

        protected override bool SetValue(int index, ref System.Data.IDataReader r)
        {
            bool retVal = true;

            // Column names are lower-cased before matching, so the case labels must stay lower
            // case. Columns with no case here, such as file date, file time or error message, go
            // to the base class.
            switch (r.GetName(index).ToLower())
            {
                case "vendor_id":
                    // Each value is converted with ToString and stored untrimmed, exactly as read.
                    m_VendorKey = ExtractField(r, index).ToString();
                    break;
                case "rx_id":
                    // This value also feeds the rx_id column that Save writes, padded to 35
                    // characters.
                    m_RXId = ExtractField(r, index).ToString();
                    break;
                case "member_number":
                    m_MemberNumber = ExtractField(r, index).ToString();
                    break;
                case "group_number":
                    m_GroupNumber = ExtractField(r, index).ToString();
                    break;
                case "date_of_srvc":
                    m_DateOfService = ExtractField(r, index).ToString();
                    break;
                case "formulary_id":
                    m_FormularyID = ExtractField(r, index).ToString();
                    break;
                case "prescriber_rx_count":
                    // A non-empty value here overrides the "01" default, because that default is
                    // applied only after the base constructor returns.
                    m_RXCountByProvider = ExtractField(r, index).ToString();
                    break;
                case "pat_last_name":
                    m_PatientLastName = ExtractField(r, index).ToString();
                    break;
                case "pat_first_name":
                    m_PatientFirstName = ExtractField(r, index).ToString();
                    break;
                case "pat_dob":
                    m_PatientDOB = ExtractField(r, index).ToString();
                    break;
                case "pat_rel_to_ins":
                    m_PatientRelationShip = ExtractField(r, index).ToString();
                    break;
                case "prescriber_id":
                    m_PrescriberID = ExtractField(r, index).ToString();
                    break;
                case "prescriber_state_qual":
                    m_PrescribeStateQualifier = ExtractField(r, index).ToString();
                    break;
                case "prescriber_last_name":
                    m_PrescriberLastName = ExtractField(r, index).ToString(); 
                    break;
                case "prescriber_first_name":
                    m_PrescriberFirstName = ExtractField(r, index).ToString();
                    break;
                case "prescriber_zip":
                    m_PrescriberZipCode = ExtractField(r, index).ToString();
                    break;
                case "prescriber_qual":
                    m_PrescriberIDQualifier = ExtractField(r, index).ToString();
                    break;
                case "rx_count":
                    m_RXCount = ExtractField(r, index).ToString();
                    break;
                case "icd9_code":
                    // The diagnosis code comes from the icd9_code column and fills a 15-character
                    // slot.
                    m_SubmittedDiagnosisCode = ExtractField(r, index).ToString();
                    break;
                case "original_drug":
                    m_OriginalDrugID = ExtractField(r, index).ToString();
                    break;
                case "original_drug_qual":
                    m_OriginalDrugQualifier = ExtractField(r, index).ToString();
                    break;
                case "original_form_stat":
                    m_OriginalDrugFormularyStatus = ExtractField(r, index).ToString();
                    break;
                case "msg_type":
                    m_MessageType = ExtractField(r, index).ToString();
                    // An incoming message type of exactly "DF" is stored as "FD". Any other value
                    // is kept as read, including lower-case "df".
                    if (m_MessageType == "DF")
                    {
                        m_MessageType = "FD";
                    }
                    break;
                case "rxd_drug":
                    m_PrescribedDrugID = ExtractField(r, index).ToString();
                    break;
                case "rxd_drug_qual":
                    // A non-empty rxd_drug_qual keeps its value; only an empty one is replaced by
                    // NDC in the reader constructor.
                    m_PrescribedDrugIDQualifier = ExtractField(r, index).ToString();
                    break;
                case "rxd_form_stat":
                    m_PrescribedDrugFormularyStatus = ExtractField(r, index).ToString();
                    break;
                case "refill_count":
                    m_RefillCount = ExtractField(r, index).ToString();
                    break;

                default:
                    // For unmatched columns the base class's result is returned; every matched
                    // column returns true.
                    retVal = base.SetValue(index, ref r);
                    break;


            }

            return retVal;

        }
        #region Field Properties

        public string VendorKey
        {
            // Example: a vendor key of " AB " is trimmed to "AB" and padded to "AB " (three
            // characters). A longer key is cut to its first three characters.
            get { return FormatString(m_VendorKey, SIZE_VENDOR_KEY); }
            set { m_VendorKey = value; }
        }

        public string FileDate
        {
            get { return FormatString(m_FileDate, SIZE_FILE_DATE); }
            set { m_FileDate = value; }
        }

        public string FileTime
        {
            // File date and time are only trimmed and padded here, with no date parsing, so the
            // caller must supply text already in the layout noted on the size constants.
            get { return FormatString(m_FileTime, SIZE_FILE_TIME); }
            set { m_FileTime = value; }
        }

        public string RXId
        {
            get { return FormatString(m_RXId, SIZE_RXID); }
            set { m_RXId = value; }
        }

        public string TransactionType
        {
            // TransactionType is kept and appears in the ToString dump, but the report line does
            // not read it.
            get { return FormatString(m_TransactionType, SIZE_TRANSACTION_TYPE); }
            set { m_TransactionType = value; }
        }

        public string ProcessedFlag
        {
            get { return FormatString(m_ProcessedFlag, SIZE_PROCESSED_FLAG); }
            set { m_ProcessedFlag = value; }
        }

        public string MemberNumber
        {
            // Member and group numbers are text slots, so leading zeros survive and the value is
            // padded on the right with spaces.
            get { return FormatString(m_MemberNumber, SIZE_MEMBER_NUMBER); }
            set { m_MemberNumber = value; }
        }

        public string GroupNumber
        {
            get { return FormatString(m_GroupNumber, SIZE_GROUP_NUMBER); }
            set { m_GroupNumber = value; }
        }

        public string DateOfService
        {
            get { return FormatString(m_DateOfService, SIZE_DATE_OF_SERVICE); }
            set { m_DateOfService = value; }
        }

        public string FormularyID
        {
            get { return FormatString(m_FormularyID, SIZE_FORMULARY_ID); }
            set { m_FormularyID = value; }
        }

        public string RXCountByProvider
        {
            get { return FormatNumericString("1", SIZE_RX_COUNT_BY_PRESCRIBER); }
            set { m_RXCountByProvider = value; }
        }

        public string IPOCMessageID
        {
            get { return FormatString(m_IPOCMessageID, SIZE_IPOC_MESSAGE_ID); }
            set { m_IPOCMessageID = value; }
        }

        public string PatientLastName
        {
            get { return FormatString(m_PatientLastName, SIZE_PATIENT_LAST_NAME); }
            set { m_PatientLastName = value; }
        }

        public string PatientFirstName
        {
            get { return FormatString(m_PatientFirstName, SIZE_PATIENT_FIRST_NAME); }
            set { m_PatientFirstName = value; }
        }

        public string PatientDOB
        {
            // The patient birth date takes 8 characters, the same width as the file date and the
            // date of service.
            get { return FormatString(m_PatientDOB, SIZE_PATIENT_DOB); }
            set { m_PatientDOB = value; }
        }

        public string PatientRelationShip
        {
            get { return FormatString(m_PatientRelationShip, SIZE_PATIENT_RELATIONSHIP_CODE); }
            set { m_PatientRelationShip = value; }
        }

        public string PrescriberID
        {
            get { return FormatString(m_PrescriberID, SIZE_PRESCRIBER_ID); }
            set { m_PrescriberID = value; }
        }

        public string PrescriberIDQualifier
        {
            get { return FormatString(m_PrescriberIDQualifier, SIZE_PRESCRIBER_ID_QUALIFER); }
            set { m_PrescriberIDQualifier = value; }
        }

        public string PrescribeStateQualifier
        {
            get { return FormatString(m_PrescribeStateQualifier, SIZE_PRESCRIBER_STATE_QUALIFIER); }
            set { m_PrescribeStateQualifier = value; }
        }

        public string PrescriberLastName
        {
            get { return FormatString(m_PrescriberLastName, SIZE_PRESCRIBER_LAST_NAME); }
            set { m_PrescriberLastName = value; }
        }

        public string PrescriberFirstName
        {
            get { return FormatString(m_PrescriberFirstName, SIZE_PRESCRIBER_FIRST_NAME);}
            set { m_PrescriberFirstName = value; }
        }

        public string PrescriberZipCode
        {
            // ZIP codes get nine characters, so a five-digit code is followed by four spaces.
            get { return FormatString(m_PrescriberZipCode, SIZE_PRESCRIBER_ZIP_CODE); }
            set { m_PrescriberZipCode = value; }
        }

        public string RXCount
        {
            // Numeric fields are padded on the left with zeros, so "7" becomes "07". A value
            // longer than its width is returned whole, which lengthens the line and shifts every
            // later slot.
            get { return FormatNumericString(m_RXCount, SIZE_RX_COUNT); }
            set { m_RXCount = value; }
        }

        public string SubmittedDiagnosisCode
        {
            get { return FormatString(m_SubmittedDiagnosisCode, SIZE_SUBMITTED_DIAGNOSIS_CODE); }
            set { m_SubmittedDiagnosisCode = value; }
        }

        public string OriginalDrugID
        {
            get { return FormatString(m_OriginalDrugID, SIZE_ORIGINAL_DRUG_ID);}
            set { m_OriginalDrugID = value; }
        }

        public string OriginalDrugQualifier
        {
            get { return FormatString(m_OriginalDrugQualifier, SIZE_ORIGINAL_DRUG_ID_QUALIFIER); }
            set { m_OriginalDrugQualifier = value; }
        }

        public string OriginalDrugFormularyStatus
        {
            get { return FormatString(m_OriginalDrugFormularyStatus, SIZE_ORIGINAL_DRUG_FORMULARY_STATUS); }
            set { m_OriginalDrugFormularyStatus = value; }
        }

        public string MessageType
        {
            // Message type gets 10 characters, so "FD" becomes "FD" followed by eight spaces.
            get { return FormatString(m_MessageType, SIZE_MESSAGE_TYPE); }
            set { m_MessageType = value; }
        }

        public string PrescribedDrugID
        {
            get { return FormatString(m_PrescribedDrugID, SIZE_PRESCRIBED_DRUG_ID); }
            set { m_PrescribedDrugID = value; }
        }

        public string PrescribedDrugIDQualifier
        {
            get { return FormatString(m_PrescribedDrugIDQualifier, SIZE_PRESCRIBED_DRUG_ID_QUALIFIER); }
            set { m_PrescribedDrugIDQualifier = value; }
        }

        public string PrescribedDrugFormularyStatus
        {
            get { return FormatString(m_PrescribedDrugFormularyStatus, SIZE_PRESCRIBED_DRUG_FORMULARY_STATUS); }
            set { m_PrescribedDrugFormularyStatus = value; }
        }

        public string RefillCount
        {
            // The refill count pads to two digits: "3" gives "03" and an empty value gives "00".
            get { return FormatNumericString(m_RefillCount, SIZE_REFILL_COUNT); }
            set { m_RefillCount = value; }
        }

        public string TotalRXCountForPrescriber
        {
            // An unset total renders as "00000", because an empty string pads to all zeros.
            get { return FormatNumericString(m_TotalRXCountForPrescriber, SIZE_TOTAL_RX_COUNT_FOR_PRESCRIBER); }
            set { m_TotalRXCountForPrescriber = value; }
        }

        public string TotalRefillCountForPrescriber
        {
            get { return FormatNumericString(m_TotalRefillCountForPrescriber, SIZE_TOTAL_REFILL_COUNT_FOR_PRESCRIBER); }
            set { m_TotalRefillCountForPrescriber = value; }
        }

        public string ErrorMessage
        {
            // The error message is cut to its first 25 characters.
            get { return FormatString(m_ErrorMessage, SIZE_ERROR_MESSAGE); }
            set { m_ErrorMessage = value; }
        }
        #endregion
        #region Static methods
        private static string FormatString(string val, int size)
        {
            // Builds a composite format item such as "{0,-35}". The negative alignment
            // left-justifies the value and pads it with spaces on the right up to the given width.
            string fmt = string.Format("0,-{0}", size);
            // The trimmed value is cut to size first, because alignment only pads and never
            // truncates. A null value throws. Example with size 8: "Smith" gives "Smith" plus
            // three spaces, and "Washington" gives "Washingt".
            return string.Format("{" + fmt + "}", val.Trim().Length > size ? val.Trim().Substring(0, size) : val.Trim());
        }

        private static string FormatNumericString(string val, int size)
        {
            // Trims the value, then pads it on the left with '0' up to size. PadLeft leaves a
            // longer string unchanged.
            return val.Trim().PadLeft(size, '0');
        }

        #endregion
        /// <summary>
        /// Return Compplete Dump of the record structure
        /// </summary>
        public override string ToString()
        {
            // Each line is a name and its padded value joined by "=" and ending in CRLF, so the
            // trailing spaces of each slot are part of the dump.
            StringBuilder sb = new StringBuilder("ERXTransFeed Record Dump\r\n------------------------------------------\r\n");

            sb.AppendFormat("{0}={1}\r\n", "VendorKey", VendorKey);
            sb.AppendFormat("{0}={1}\r\n", "FileDate", FileDate);
            sb.AppendFormat("{0}={1}\r\n", "FileTime", FileTime);
            sb.AppendFormat("{0}={1}\r\n", "RXId", RXId);
            sb.AppendFormat("{0}={1}\r\n", "TransactionType", TransactionType);
            sb.AppendFormat("{0}={1}\r\n", "ProcessFlag", ProcessedFlag);
            sb.AppendFormat("{0}={1}\r\n", "MemberNumber", MemberNumber);
            sb.AppendFormat("{0}={1}\r\n", "GroupNumber", GroupNumber);
            sb.AppendFormat("{0}={1}\r\n", "DateOfService", DateOfService);
            sb.AppendFormat("{0}={1}\r\n", "FormularyID", FormularyID);
            sb.AppendFormat("{0}={1}\r\n", "RXCountByProvider", RXCountByProvider);
            sb.AppendFormat("{0}={1}\r\n", "IPOCMessageID", IPOCMessageID);
            sb.AppendFormat("{0}={1}\r\n", "PatientLastName", PatientLastName);
            sb.AppendFormat("{0}={1}\r\n", "PatientFirstName", PatientFirstName);
            sb.AppendFormat("{0}={1}\r\n", "PatientDOB", PatientDOB);
            sb.AppendFormat("{0}={1}\r\n", "PatientRelationShip", PatientRelationShip);
            sb.AppendFormat("{0}={1}\r\n", "PrescriberID", PrescriberID);
            sb.AppendFormat("{0}={1}\r\n", "PrescriberIDQualifier", PrescriberIDQualifier);
            sb.AppendFormat("{0}={1}\r\n", "PrescribeStateQualifier", PrescribeStateQualifier);
            sb.AppendFormat("{0}={1}\r\n", "PrescriberLastName", PrescriberLastName);
            sb.AppendFormat("{0}={1}\r\n", "PrescriberFirstName", PrescriberFirstName);
            sb.AppendFormat("{0}={1}\r\n", "PrescriberZipCode", PrescriberZipCode);
            sb.AppendFormat("{0}={1}\r\n", "RXCount", RXCount);
            sb.AppendFormat("{0}={1}\r\n", "SubmittedDiagnosisCode", SubmittedDiagnosisCode);
            sb.AppendFormat("{0}={1}\r\n", "OriginalDrugID", OriginalDrugID);
            sb.AppendFormat("{0}={1}\r\n", "OriginalDrugQualifier", OriginalDrugQualifier);
            sb.AppendFormat("{0}={1}\r\n", "OriginalDrugFormularyStatus", OriginalDrugFormularyStatus);
            sb.AppendFormat("{0}={1}\r\n", "MessageType", MessageType);
            sb.AppendFormat("{0}={1}\r\n", "PrescribedDrugID", PrescribedDrugID);
            sb.AppendFormat("{0}={1}\r\n", "PrescribedDrugIDQualifier", PrescribedDrugIDQualifier);
            sb.AppendFormat("{0}={1}\r\n", "PrescribedDrugFormularyStatus", PrescribedDrugFormularyStatus);
            sb.AppendFormat("{0}={1}\r\n", "RefillCount", RefillCount);
            sb.AppendFormat("{0}={1}\r\n", "TotalRXCountForPrescriber", TotalRXCountForPrescriber);
            // ErrorMessage is not part of the dump.
            sb.AppendFormat("{0}={1}\r\n", "TotalRefillCountForPrescriber", TotalRefillCountForPrescriber);
            
            return sb.ToString();
        }
        /// <summary>
        /// This will return a string for the non-technical human readable report.
        /// </summary>
        public string ToTransfeedReportString()
        {
            StringBuilder sb = new StringBuilder();

            // Every piece of the line is a padded getter, so the line is 500 characters long when
            // the numeric values fit their widths. For example, vendor key fills characters 1 to
            // 3, file date 4 to 11, file time 12 to 17 and the rx id 18 to 52.
            sb.Append(this.VendorKey);
            sb.Append(this.FileDate);
            sb.Append(this.FileTime);
            sb.Append(this.RXId);
            // The one-character transaction-type slot, character 53, is written as the literal "2"
            // rather than taken from TransactionType.
            sb.Append("2");
            sb.Append(this.ProcessedFlag);
            sb.Append(this.MemberNumber);
            sb.Append(this.GroupNumber);
            sb.Append(this.DateOfService);
            sb.Append(this.FormularyID);
            sb.Append(this.RXCountByProvider);
            sb.Append(this.IPOCMessageID);
            sb.Append(this.PatientLastName);
            sb.Append(this.PatientFirstName);
            sb.Append(this.PatientDOB);
            sb.Append(this.PatientRelationShip);
            sb.Append(this.PrescriberID);
            sb.Append(this.PrescriberIDQualifier);
            sb.Append(this.PrescribeStateQualifier);
            sb.Append(this.PrescriberLastName);
            sb.Append(this.PrescriberFirstName);
            sb.Append(this.PrescriberZipCode);
            sb.Append(this.RXCount);
            sb.Append(this.SubmittedDiagnosisCode);
            sb.Append(this.OriginalDrugID);
            sb.Append(this.OriginalDrugQualifier);
            sb.Append(this.OriginalDrugFormularyStatus);
            sb.Append(this.MessageType);
            sb.Append(this.PrescribedDrugID);
            sb.Append(this.PrescribedDrugIDQualifier);
            sb.Append(this.PrescribedDrugFormularyStatus);
            sb.Append(this.RefillCount);
            sb.Append(this.TotalRXCountForPrescriber);
            sb.Append(this.TotalRefillCountForPrescriber);
            // Formatting a single space trims it to empty and then pads it out to 32 spaces.
            sb.Append(ERXTransFeed.FormatString(" ", ERXTransFeed.SIZE_FILLER));
            // The error message closes the line, filling characters 476 to 500.
            sb.Append(this.ErrorMessage);

            return sb.ToString();
        }
        /// <summary>
        /// Saves this Record's data to database
        /// </summary>
        public override bool Save(ClientDatabaseConnection cdb, GalraNo.GaldaRel.NGWebObject currentUser)
        {
            bool retVal = true;

            // Only the server database is supported; any other connection throws before any
            // parameter is built.
            if (!cdb.IsGaldaRelServerDB)
            {
                throw new Exception("Client Version of this function not implemented");
             }

            List<SmartParam> lstParams = new List<SmartParam>();

            // Define SQL Template
            // NOTE: No userid fields
            const string SQL_INSERT = 
@"INSERT INTO rxh_transaction_feed(id, portal, vendor_id, file_date, file_time, rx_id, detail_record, sent, processed_timestamp)
VALUES(@id, @portal, @vendor_id, @file_date, @file_time, @rx_id, @detail_record, @sent, @processed_timestamp)";

            // The full fixed-width line is stored in detail_record and passed as a text-type
            // parameter.
            string record = this.ToTransfeedReportString();

            // The id comes from this record's Id, which both constructors set to a new GUID.
            lstParams.Add(new SmartParamGaldaRelGuid("@id", this.Id, cdb));
            lstParams.Add(new SmartParam("@portal", "MEDCO"));
            // Vendor key, file date, file time and rx id are stored in their padded form, exactly
            // as the getters return them.
            lstParams.Add(new SmartParam("@vendor_id", this.VendorKey));
            lstParams.Add(new SmartParam("@file_date", this.FileDate));
            lstParams.Add(new SmartParam("@file_time", this.FileTime));
            lstParams.Add(new SmartParam("@rx_id", this.RXId));
            lstParams.Add(new SmartParam("@detail_record", record, DBCommand.DbDataTypes.dbText, ParameterDirection.Input));
            // Each new row is stored with sent set to "N" and its processed time set to the
            // current UTC time.
            lstParams.Add(new SmartParam("@sent", "N"));
            lstParams.Add(new SmartParamDateTimeUTCNow("@processed_timestamp"));

            // Each call performs one INSERT, and calling Save twice on the same object reuses the
            // same Id.
            cdb.ExecuteNonQuery(SQL_INSERT, lstParams.ToArray());
            return retVal;
        }
    }
    /// <summary>
    /// A strongly-typed collection class to represent ERXTransFeed records.
    /// </summary>
    [Serializable]
    public class ERXTransFeedCollection : GalraNo.GaldaRel.NGWebArrayList<ERXTransFeed>
    {
        /// <summary>
        /// The query used to fetch the feed records.
        /// </summary>
        private const string SQL_FETCH = "select * from trx_report_medco";

        /// <summary>
        /// Safe constructor.
        /// </summary>
        public ERXTransFeedCollection()
            : base()
        {
        }

        /// <summary>
        /// Constructor to create a new collection from a database query.
        /// </summary>
        public ERXTransFeedCollection(ClientDatabaseConnection cdb)
            : base(cdb, SQL_FETCH)
        {
        }
    }
}
