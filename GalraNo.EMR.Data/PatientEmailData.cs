using System;
using System.Configuration;
using System.IO;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data
{
    /// <summary>A patient e-mail filed in the chart: the patient_emails row and the name of its file in the document store.</summary>
    public class PatientEmailData
    {
        public PatientEmailData()
        {
            FileType = "TXT";
        }

        public Guid Id { get; set; }
        public string EnterpriseId { get; set; }
        public string PracticeId { get; set; }
        public string PersonId { get; set; }
        public string EncId { get; set; }
        public string EmailDescription { get; set; }
        /// <summary>The stored file's name ("&lt;id&gt;.&lt;file type&gt;").</summary>
        public string EmailFile { get; set; }
        /// <summary>The kind of file the e-mail is kept as: its text ("TXT").</summary>
        public string FileType { get; set; }
        public int CreatedBy { get; set; }
        public DateTime CreateTimestamp { get; set; }
        public int CreateTimestampTimeZone { get; set; }
        public int ModifiedBy { get; set; }
        public DateTime ModifyTimestamp { get; set; }
        public int ModifyTimestampTimeZone { get; set; }
    }

    /// <summary>
    /// The e-mail's file in the document store: OpenNew takes the e-mail's working copy, Save writes it to the
    /// store under the e-mail's file name, Close ends the work (deleting the working copy when asked).
    /// The store is the folder the DocumentStorePath setting names (else Documents under the temp folder),
    /// one sub-folder per enterprise and practice.
    /// </summary>
    public class PatientEmailDataFileHelper
    {
        private PatientEmailData m_Data;
        private string m_SourcePath;

        public static string StoreRoot
        {
            get
            {
                string root = ConfigurationManager.AppSettings["DocumentStorePath"];
                return string.IsNullOrEmpty(root) ? Path.Combine(Path.GetTempPath(), "Documents") : root;
            }
        }

        /// <summary>Where the e-mail's file is (or will be) kept.</summary>
        public static string GetStorePath(PatientEmailData data)
        {
            return Path.Combine(Path.Combine(Path.Combine(StoreRoot, data.EnterpriseId ?? string.Empty), data.PracticeId ?? string.Empty), data.EmailFile);
        }

        public void OpenNew(PatientEmailData data, string cachePath)
        {
            if (data == null)
                throw new ArgumentNullException("data");
            if (!File.Exists(cachePath))
                throw new FileNotFoundException("The e-mail file to store was not found.", cachePath);
            m_Data = data;
            m_SourcePath = cachePath;
        }

        public void Save(int userId)
        {
            if (m_Data == null)
                throw new InvalidOperationException("No e-mail file is open.");
            string target = GetStorePath(m_Data);
            Directory.CreateDirectory(Path.GetDirectoryName(target));
            File.Copy(m_SourcePath, target, true);
        }

        /// <summary>Ends the work on the file; deleteSource removes the working copy it was opened from.</summary>
        public void Close(bool deleteSource)
        {
            if (deleteSource && m_SourcePath != null && File.Exists(m_SourcePath))
                File.Delete(m_SourcePath);
            m_Data = null;
            m_SourcePath = null;
        }
    }

    /// <summary>The patient_emails rows.</summary>
    public class PatientEmailDataDbHelper
    {
        public void InsertPatientEmail(PatientEmailData data)
        {
            const string sql = "INSERT INTO patient_emails (email_id, enterprise_id, practice_id, person_id, enc_id, email_desc, email_file, "
                + "created_by, create_timestamp, create_timestamp_tz, modified_by, modify_timestamp, modify_timestamp_tz) "
                + "VALUES (@email_id, @enterprise_id, @practice_id, @person_id, @enc_id, @email_desc, @email_file, "
                + "@created_by, @create_timestamp, @create_timestamp_tz, @modified_by, @modify_timestamp, @modify_timestamp_tz)";

            using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                client.ExecuteNonQuery(sql,
                    new SmartParam("@email_id", data.Id),
                    new SmartParam("@enterprise_id", data.EnterpriseId),
                    new SmartParam("@practice_id", data.PracticeId),
                    new SmartParam("@person_id", ToGuid(data.PersonId), DBCommand.DbDataTypes.Guid, System.Data.ParameterDirection.Input),
                    new SmartParam("@enc_id", ToGuid(data.EncId), DBCommand.DbDataTypes.Guid, System.Data.ParameterDirection.Input),
                    new SmartParam("@email_desc", data.EmailDescription),
                    new SmartParam("@email_file", data.EmailFile),
                    new SmartParam("@created_by", data.CreatedBy),
                    new SmartParam("@create_timestamp", data.CreateTimestamp),
                    new SmartParam("@create_timestamp_tz", data.CreateTimestampTimeZone),
                    new SmartParam("@modified_by", data.ModifiedBy),
                    new SmartParam("@modify_timestamp", data.ModifyTimestamp),
                    new SmartParam("@modify_timestamp_tz", data.ModifyTimestampTimeZone));
            }
        }

        /// <summary>An id given as text; empty text is no id (NULL).</summary>
        private static object ToGuid(string id)
        {
            return string.IsNullOrEmpty(id) ? (object)null : new Guid(id);
        }
    }
}
