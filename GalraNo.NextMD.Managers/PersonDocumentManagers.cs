using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Net;
using System.Text;
using GalraNo.Data;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Engines;
using GalraNo.NextMD.Data;

// Patients' documents for the hospital's document service (210's person document transmit queue), written
// from its caller: a document is unprocessed until an audit row (table audit_message) records its send;
// it failed where its last audit row is not the success one.

namespace GalraNo.GaldaRel.Managers
{
    public interface IPersonDocumentManager
    {
        /// <summary>How many documents wait to be sent and how many failed.</summary>
        void GetPersonDocumentForInfluenceHealth(out int unProcessedCount, out int failedCount);

        /// <summary>At most maxRecords documents that wait to be sent, oldest (ascending) or newest first.</summary>
        List<PersonDocument> GetPersonDocumentForInfluenceHealth(long maxRecords, bool ascending);

        /// <summary>Posts the document's MDM message to the service; true where it took it.</summary>
        bool SendMDMMessageToInfluenceHealth(PersonDocument document, string webServiceUrl);
    }

    public class PersonDocumentManager : PortalManagerBase, IPersonDocumentManager
    {
        /// <summary>The audit log type of a document sent.</summary>
        public const string SentLogTypeId = "C584B94B-F9AC-41A1-97DE-E075A1B8EC40";

        private const string Unsent = "NOT EXISTS (SELECT 1 FROM audit_message a WHERE a.document_id = d.file_id)";

        public PersonDocumentManager(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionProvider)
            : base(session, configProvider, sessionProvider)
        { }

        public void GetPersonDocumentForInfluenceHealth(out int unProcessedCount, out int failedCount)
        {
            using (ClientDatabaseConnection cdb = Connect())
            {
                unProcessedCount = (int)cdb.ExecuteScalar("SELECT COUNT(*) FROM person_document d WHERE " + Unsent);
                failedCount = (int)cdb.ExecuteScalar("SELECT COUNT(*) FROM person_document d WHERE (SELECT a.log_type_id FROM audit_message a WHERE a.document_id = d.file_id " +
                    "ORDER BY a.audit_event_timestamp DESC LIMIT 1) <> @sent", new SmartParam("@sent", SentLogTypeId));
            }
        }

        public List<PersonDocument> GetPersonDocumentForInfluenceHealth(long maxRecords, bool ascending)
        {
            List<PersonDocument> documents = new List<PersonDocument>();
            using (ClientDatabaseConnection cdb = Connect())
            using (IDataReader reader = cdb.Query("SELECT d.file_id, d.person_id, d.nx_practice_id, d.first_name, d.last_name, d.file_type, d.file_data " +
                "FROM person_document d WHERE " + Unsent + " ORDER BY d.create_timestamp " + (ascending ? "ASC" : "DESC"), CommandBehavior.Default))
            {
                while ((maxRecords <= 0 || documents.Count < maxRecords) && reader.Read())
                {
                    byte[] data = reader.IsDBNull(6) ? new byte[0] : (byte[])reader.GetValue(6);
                    documents.Add(new PersonDocument
                    {
                        FileId = reader.GetValue(0).ToString(),
                        PersonId = Convert.ToString(reader.GetValue(1)),
                        PracticeId = Convert.ToString(reader.GetValue(2)),
                        FirstName = Convert.ToString(reader.GetValue(3)),
                        LastName = Convert.ToString(reader.GetValue(4)),
                        FileType = Convert.ToString(reader.GetValue(5)),
                        FileData = data,
                        FileSize = data.Length
                    });
                }
            }
            return documents;
        }

        public bool SendMDMMessageToInfluenceHealth(PersonDocument document, string webServiceUrl)
        {
            byte[] body = Encoding.UTF8.GetBytes(new PersonDocumentEngine().GetMDMEncodedMessage(document));
            HttpWebRequest request = (HttpWebRequest)WebRequest.Create(webServiceUrl);
            request.Method = "POST";
            request.ContentType = "application/hl7-v2";
            request.ContentLength = body.Length;
            using (Stream s = request.GetRequestStream())
                s.Write(body, 0, body.Length);
            try
            {
                using (HttpWebResponse response = (HttpWebResponse)request.GetResponse())
                    return (int)response.StatusCode >= 200 && (int)response.StatusCode < 300;
            }
            catch (WebException ex)
            {
                if (ex.Response == null)
                    throw;
                ex.Response.Close();
                return false;
            }
        }
    }
}
