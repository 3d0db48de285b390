using System;
using System.Collections.Generic;
using System.Data;
using GalraNo.Data;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Data
{
    /// <summary>
    /// The approved PAQ documents waiting for the portal (table paq_document_export, export_status 'P'
    /// until exported) and the outcome of their export ('Y' exported, 'F' failed, with the reason).
    /// </summary>
    public class PAQDocsData : ZENDAVODataLayerBase
    {
        public PAQDocsData(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionState)
            : base(session, configProvider, sessionState)
        { }

        /// <summary>The documents waiting; null where there are none.</summary>
        public PAQDocument[] FetchPAQDocumentsForExport()
        {
            List<PAQDocument> docs = new List<PAQDocument>();
            using (ClientDatabaseConnection cdb = Connect())
            using (IDataReader reader = cdb.Query("SELECT document_id, nx_practice_id, person_id FROM paq_document_export WHERE export_status = 'P' ORDER BY create_timestamp",
                CommandBehavior.Default))
            {
                while (reader.Read())
                {
                    docs.Add(new PAQDocument
                    {
                        DocumentId = Convert.ToString(reader.GetValue(0)),
                        NXPracticeId = reader.IsDBNull(1) ? string.Empty : Convert.ToString(reader.GetValue(1)),
                        PersonId = reader.IsDBNull(2) ? string.Empty : Convert.ToString(reader.GetValue(2))
                    });
                }
            }
            return docs.Count == 0 ? null : docs.ToArray();
        }

        public void UpdateExportStatus(ClientDatabaseConnection cdb, string documentId, bool exported, string comment)
        {
            cdb.ExecuteNonQuery("UPDATE paq_document_export SET export_status = @export_status, export_comment = @export_comment, export_timestamp = @export_timestamp WHERE document_id = @document_id",
                new SmartParam("@export_status", exported ? "Y" : "F"), new SmartParam("@export_comment", comment ?? string.Empty),
                new SmartParam("@export_timestamp", DateTime.Now), new SmartParam("@document_id", documentId));
        }
    }
}
