/*
 * Holds the header data for one outgoing fax and writes it as an INI-style text file with [Fax],
 * [From], [To] and [PatientRecord] sections into a fax queue folder. Callers fill a FaxInfoFile
 * through its properties and then call Write once with the queue folder. Write builds the whole
 * text in memory before it opens the file, so an error while building the text leaves no file
 * behind. Errors are shown to the user in a message box and reported as a false result.
 * FaxDocumentInfo is a separate property holder for one document's file name, types and ids.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.IO;
using System.Windows.Forms;

namespace GalraNo.Dialogs.Fax
{
    /// <summary>
    /// Per-document holder; DocumentId and EncounterId read as Guid.Empty until they are set.
    /// </summary>
    public class FaxDocumentInfo
    {
        private string m_fileName;
        private enumFaxFileType m_documentType;
        private enumFaxType m_faxType;
        private Guid m_documentId = Guid.Empty;
        private Guid m_encounterId = Guid.Empty;

        public string FileName
        {
            get { return m_fileName; }
            set { m_fileName = value; }
        }

        public enumFaxFileType DocumentType
        {
            get { return m_documentType; }
            set { m_documentType = value; }
        }

        public enumFaxType FaxType
        {
            get { return m_faxType; }
            set { m_faxType = value; }
        }

        public Guid DocumentId
        {
            get { return m_documentId; }
            set { m_documentId = value; }
        }

        public Guid EncounterId
        {
            get { return m_encounterId; }
            set { m_encounterId = value; }
        }

        public FaxDocumentInfo()
        {
        }
    }


    /// <summary>
    /// Carries every value that Write puts into the .fmi file; the constructor starts each string
    /// as string.Empty, so a new instance can be written without setting every field first.
    /// </summary>
    class FaxInfoFile
    {
        private string msToName;
        private string msToCompany;
        private string msToFax;
        /// <summary>
        /// Must not be set to null before Write, because Write calls Replace on it; the resulting
        /// exception would be caught and reported as a failed write.
        /// </summary>
        private string msToComments;
        private string msFromName;
        private string msFromEnterpriseName;
        private string msFaxId;
        private string msPracticeID;
        private string msUserId;
        private string msPatientRecordID;
        private string msCoverPage;
        private bool mbDialAreaCode;
        private bool mbUseAreaCode;
        private bool mbUseCoverPage;
        /// <summary>
        /// Written by its enum name, and when it is MULTI it also switches on the DocumentCount
        /// key.
        /// </summary>
        private enumFaxFileType meDocumentType;
        /// <summary>
        /// Written by enum name as RecordType; the MultiDocument value also suppresses the RecordID
        /// key.
        /// </summary>
        private enumFaxType meRecordType;
        private Address mcAddress;
        private string msPersonID;
        /// <summary>
        /// Only reaches the file when the document type is MULTI.
        /// </summary>
        private int m_faxDocumentCount;

        public string ToName
        {
            get { return msToName; }
            set { msToName = value; }
        }

        public string ToCompany
        {
            get { return msToCompany; }
            set { msToCompany = value; }
        }

        public string ToFax
        {
            get { return msToFax; }
            set { msToFax = value; }
        }

        public string ToComments
        {
            get { return msToComments; }
            set { msToComments = value; }
        }

        public string FromUserName
        {
            get { return msFromName; }
            set { msFromName = value; }
        }

        public string FromEnterpriseName
        {
            get { return msFromEnterpriseName; }
            set { msFromEnterpriseName = value; }
        }

        public string FaxId
        {
            get { return msFaxId; }
            set { msFaxId = value; }
        }

        public string PracticeID
        {
            get { return msPracticeID; }
            set { msPracticeID = value; }
        }

        public string UserId
        {
            get { return msUserId; }
            set { msUserId = value; }
        }

        public string PatientRecordID
        {
            get { return msPatientRecordID; }
            set { msPatientRecordID = value; }
        }

        public string CoverPage
        {
            get { return msCoverPage; }
            set { msCoverPage = value; }
        }

        public bool DialAreaCode
        {
            get { return mbDialAreaCode; }
            set { mbDialAreaCode = value; }
        }

        public bool UseAreaCode
        {
            get { return mbUseAreaCode; }
            set { mbUseAreaCode = value; }
        }

        public enumFaxType PatientRecordType
        {
            get { return meRecordType; }
            set { meRecordType = value; }
        }

        public enumFaxFileType DocumentType
        {
            get { return meDocumentType; }
            set { meDocumentType = value; }
        }

        public bool UseCoverPage
        {
            get { return mbUseCoverPage; }
            set { mbUseCoverPage = value; }
        }
        public Address Address
        {
            get { return mcAddress; }
            set { mcAddress = value; }
        }

        public string PersonID
        {
            get { return msPersonID; }
            set { msPersonID = value; }
        }

        public int FaxDocumentCount
        {
            get { return m_faxDocumentCount; }
            set { m_faxDocumentCount = value; }
        }

        public FaxInfoFile()
        {
            msToName = string.Empty;
            msToCompany = string.Empty;
            msToFax = string.Empty;
            msToComments = string.Empty;
            msFromName = string.Empty;
            msFromEnterpriseName = string.Empty;
            msFaxId = string.Empty;
            msPracticeID = string.Empty;
            msUserId = string.Empty;
            msPatientRecordID = string.Empty;
            msCoverPage = string.Empty;
            mbDialAreaCode = false;
            mbUseAreaCode = false;
            mbUseCoverPage = false;
            mcAddress = new Address();
            msPersonID = string.Empty;
            FaxDocumentCount = 0;
        }

        /// <summary>
        /// Returns true only after the full text has been written and flushed; any exception shows
        /// a message box and returns false.
        /// </summary>
        public bool Write(string FaxQueuePath)
        {
            bool bReturn = false;
            StringBuilder sb = new StringBuilder();
            StreamWriter sw = null;
            try
            {
                sb.Append("[Fax]\r\n");
                // The same FaxId also names the output file, so it must be usable as a file name.
                sb.Append(string.Format("UniqueId={0}\r\n", msFaxId));
                //only use the following one if a cover page is generated
                if (mbUseCoverPage)
                { sb.Append(string.Format("CoverPage={0}\r\n", msCoverPage)); }
                sb.Append(string.Format("FileType={0}\r\n", meDocumentType.ToString()));
                // For example, a MULTI fax with FaxDocumentCount 3 gets the line "DocumentCount=3"
                // in the [Fax] section.
                if (meDocumentType == enumFaxFileType.MULTI)
                { sb.Append(string.Format("DocumentCount={0}\r\n", FaxDocumentCount)); }
                sb.Append("\r\n");
                sb.Append("[From]\r\n");
                sb.Append(string.Format("UserID={0}\r\n", msUserId));
                sb.Append(string.Format("UserCompany={0}\r\n", msFromEnterpriseName));
                sb.Append(string.Format("UserName={0}\r\n\r\n", msFromName));
                sb.Append("[To]\r\n");
                sb.Append(string.Format("FaxCompany={0}\r\n", msToCompany));
                sb.Append(string.Format("FaxName={0}\r\n", msToName));
                sb.Append(string.Format("FaxNumber={0}\r\n", msToFax));
                // CR becomes a space and LF is dropped so that a multi-line comment stays on one
                // key line; "a\r\nb" is written as "FaxComments=a b".
                sb.Append(string.Format("FaxComments={0}\r\n", msToComments.Replace("\r", " ").Replace("\n", string.Empty)));
                // Both area code flags are written as Y or N rather than as True or False.
                sb.Append(string.Format("DialAreaCode={0}\r\n", mbDialAreaCode ? "Y" : "N"));
                sb.Append(string.Format("UseAreaCodeRules={0}\r\n\r\n", mbUseAreaCode ? "Y" : "N"));
                sb.Append("[PatientRecord]\r\n");
                //a multi-document fax doesn't include the recordID
                if (meRecordType != enumFaxType.MultiDocument)
                { sb.Append(string.Format("RecordID={0}\r\n", msPatientRecordID)); }
                // RecordType is always written, even when RecordID was skipped above.
                sb.Append(string.Format("RecordType={0}\r\n", meRecordType.ToString()));
                // The folder and the id are joined with no separator, so FaxQueuePath must end
                // with one; "Q:\Faxes\" and id "A1" give "Q:\Faxes\A1.fmi". CreateText replaces
                // any existing file with the same id.
                sw = File.CreateText(string.Format("{0}{1}.fmi", FaxQueuePath, msFaxId));
                sw.Write(sb.ToString());
                sw.Flush();
                bReturn = true;
            }
            catch (Exception e)
            {
                // This is a modal dialog, so Write must run where showing UI is possible.
                MessageBox.Show(string.Format("Unable to write the fmi file to the Fax Queue path. \n{0}", e.Message), "Unable to fax file.", MessageBoxButtons.OK, MessageBoxIcon.Error);
                bReturn = false;
            }
            finally
            {
                // Closing in finally releases the file handle even when writing or flushing
                // throws.
                if (sw != null)
                { sw.Close(); }
            }
            return bReturn;
        }
    }
}
