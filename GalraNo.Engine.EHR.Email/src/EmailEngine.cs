/*
 * Stores a patient email by writing its content to a file and recording it in the database. The
 * StringBuilder overload writes the text to a temporary file, passes that path to the path
 * overload, and deletes the file afterwards. The path overload builds a PatientEmailData record
 * under a new Guid, stores the file through the file helper, and then inserts the record. Both
 * constructors set the enterprise, practice and user ids first and then load the list cache if it
 * is not already loaded.
 */
using System;
using System.Text;
using System.IO;
using GalraNo.Data;
using GalraNo.EMR.Cache;
using GalraNo.EMR.Data;
using GalraNo.EMR.Security;
using GalraNo.Shared.UserSecurity;

namespace GalraNo.Engine.EHR.Email
{
    public interface IEmailEngine
    {
        Guid Add(string emailDescription, StringBuilder emailContent, string personId, string encounterId);

        Guid Add(string emailDescription, string emailCachePath, string personId, string encounterId);
    }

    public class EmailEngine : IEmailEngine
    {
        private string m_enterpriseId = string.Empty;
        private string m_practiceId = string.Empty;
        private string m_userId = string.Empty;

        #region Construction

        /// <summary>
        /// Takes the ids from the current environment instead of from the caller.
        /// </summary>
        public EmailEngine()
        {
            m_enterpriseId = CurrentEnv.enterprise_id;
            m_practiceId = CurrentEnv.practice_id;
            m_userId = CurrentEnv.user_id;
            CommonConstruction();
        }

        public EmailEngine(string enterpriseId, string practiceId, string userId)
        {
            m_enterpriseId = enterpriseId;
            m_practiceId = practiceId;
            m_userId = userId;
            CommonConstruction();
        }

        /// <summary>
        /// Must run after the ids are set, because the cache load uses them; a cache that is
        /// already loaded is left as it is.
        /// </summary>
        private void CommonConstruction()
        {
            if (!ListCacheLoader.IsLoaded)
            {
                ListCacheLoader.Load(m_enterpriseId, m_practiceId, m_userId);
            }
        }

        #endregion Construction

        public Guid Add(string emailDescription, StringBuilder emailContent, string personId, string encounterId)
        {
            // The finally block deletes this file whether the inner Add returns or throws.
            string tempFile = Path.GetTempFileName();
            try
            {
                using (StreamWriter writer = new StreamWriter(tempFile))
                {
                    writer.WriteLine(emailContent.ToString());
                }

                // The writer has been disposed by this point, so the content is flushed and the
                // file closed before the helper reads it.
                return Add(emailDescription, tempFile, personId, encounterId);
            }
            finally
            {
                File.Delete(tempFile);
            }
        }

        public Guid Add(string emailDescription, string emailCachePath, string personId, string encounterId)
        {
            Guid emailId = Guid.NewGuid();

            // One timestamp and time zone are used for both the created and modified fields, so
            // they match on a new record.
            ServerDateTime dt = ServerDateTime.FromWallTime(DateTime.Now);
            int userId = GetUserId();

            PatientEmailData data = new PatientEmailData();
            data.EnterpriseId = m_enterpriseId;
            data.PracticeId = m_practiceId;
            data.PersonId = personId;
            data.EncId = encounterId;
            data.Id = emailId;
            data.EmailDescription = emailDescription;
            // The stored file name is built from the record id and the lower-cased FileType, so
            // each email gets its own file name.
            data.EmailFile = string.Format("{0}.{1}", emailId, data.FileType.ToLower());

            data.CreatedBy = userId;
            data.CreateTimestamp = dt.ServerTime;
            data.CreateTimestampTimeZone = dt.ReferenceId;
            data.ModifiedBy = userId;
            data.ModifyTimestamp = dt.ServerTime;
            data.ModifyTimestampTimeZone = dt.ReferenceId;

            // The file is saved and closed before the database insert, so if a file step throws,
            // no row is inserted.
            PatientEmailDataFileHelper fileHelper = new PatientEmailDataFileHelper();
            fileHelper.OpenNew(data, emailCachePath);
            fileHelper.Save(userId);
            fileHelper.Close(true);

            PatientEmailDataDbHelper dbHelper = new PatientEmailDataDbHelper();
            dbHelper.InsertPatientEmail(data);

            return emailId;
        }

        /// <summary>
        /// Returns 0 when the user id is not an integer, so "abc" or an empty id is recorded as
        /// user 0.
        /// </summary>
        private int GetUserId()
        {
            int result = 0;
            int.TryParse(m_userId, out result);
            return result;
        }
    }
}
