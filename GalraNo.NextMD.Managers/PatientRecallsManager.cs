using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Xml.Serialization;
using GalraNo.Data;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Messages;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Managers
{
    /// <summary>
    /// Sends the patients' recalls that are due (table patient_recall, sent_ind 'N' until sent) to the
    /// portal: each as an export message of type PATIENT_RECALL carrying the recall.
    /// </summary>
    public class PatientRecallsManager : PortalManagerBase
    {
        public PatientRecallsManager(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionProvider)
            : base(session, configProvider, sessionProvider)
        { }

        /// <summary>Sends at most maxRecords recalls; answers how many were sent.</summary>
        public int ProcessPendingRecalls(int maxRecords)
        {
            int sent = 0;
            using (ClientDatabaseConnection cdb = Connect())
            {
                List<PatientRecall> pending = new List<PatientRecall>();
                using (IDataReader reader = cdb.Query("SELECT row_id, person_id, nx_practice_id, recall_plan, recall_date FROM patient_recall " +
                    "WHERE sent_ind = 'N' AND recall_date <= @today ORDER BY recall_date, row_id", CommandBehavior.Default,
                    new SmartParam("@today", DateTime.Today)))
                {
                    while ((maxRecords <= 0 || pending.Count < maxRecords) && reader.Read())
                    {
                        pending.Add(new PatientRecall
                        {
                            Id = Convert.ToString(reader.GetValue(0)),
                            PersonId = Convert.ToString(reader.GetValue(1)),
                            NXPracticeId = reader.IsDBNull(2) ? string.Empty : Convert.ToString(reader.GetValue(2)),
                            RecallPlan = reader.IsDBNull(3) ? string.Empty : Convert.ToString(reader.GetValue(3)),
                            RecallDate = Convert.ToDateTime(reader.GetValue(4))
                        });
                    }
                }

                foreach (PatientRecall recall in pending)
                {
                    GaldaRelExportMessage message = new GaldaRelExportMessage
                    {
                        Type = MessageType.PATIENT_RECALL.ToString(),
                        NXPracticeGUID = recall.NXPracticeId,
                        Message = ToXml(recall)
                    };
                    if (!message.Save(cdb, null))
                        throw new Exception(message.LastErrorMessage);
                    cdb.ExecuteNonQuery("UPDATE patient_recall SET sent_ind = 'Y' WHERE row_id = @row_id", new SmartParam("@row_id", recall.Id));
                    sent++;
                }
            }
            return sent;
        }

        private static string ToXml(PatientRecall recall)
        {
            XmlSerializer serializer = new XmlSerializer(typeof(PatientRecall));
            using (StringWriter w = new StringWriter())
            {
                serializer.Serialize(w, recall);
                return w.ToString();
            }
        }
    }
}
