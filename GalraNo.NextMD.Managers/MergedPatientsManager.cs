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
    /// Sends the site's merges of person records (table person_merge, sent_ind 'N' until sent) to the
    /// portal: each as an export message of type SEND_MERGED_PATIENT_INFO carrying the merge.
    /// </summary>
    public class MergedPatientsManager : PortalManagerBase, IMergedPatientsManager
    {
        public MergedPatientsManager(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionProvider)
            : base(session, configProvider, sessionProvider)
        { }

        public event ProcessingPersonMerge OnRecordProcessed;

        public int SendPendingPersonMerges(int maxRecords)
        {
            int sent = 0;
            using (ClientDatabaseConnection cdb = Connect())
            {
                List<MergedPatient> pending = new List<MergedPatient>();
                using (IDataReader reader = cdb.Query("SELECT row_id, keep_person_id, drop_person_id, nx_practice_id, merge_date FROM person_merge " +
                    "WHERE sent_ind = 'N' ORDER BY merge_date, row_id", CommandBehavior.Default))
                {
                    while ((maxRecords <= 0 || pending.Count < maxRecords) && reader.Read())
                    {
                        pending.Add(new MergedPatient
                        {
                            Id = Convert.ToString(reader.GetValue(0)),
                            KeepPersonId = Convert.ToString(reader.GetValue(1)),
                            DropPersonId = Convert.ToString(reader.GetValue(2)),
                            NXPracticeId = reader.IsDBNull(3) ? string.Empty : Convert.ToString(reader.GetValue(3)),
                            MergeDate = reader.IsDBNull(4) ? DateTime.MinValue : Convert.ToDateTime(reader.GetValue(4))
                        });
                    }
                }

                foreach (MergedPatient patient in pending)
                {
                    GaldaRelExportMessage message = new GaldaRelExportMessage
                    {
                        Type = MessageType.SEND_MERGED_PATIENT_INFO.ToString(),
                        NXPracticeGUID = patient.NXPracticeId,
                        Message = ToXml(patient)
                    };
                    if (!message.Save(cdb, null))
                        throw new Exception(message.LastErrorMessage);
                    cdb.ExecuteNonQuery("UPDATE person_merge SET sent_ind = 'Y' WHERE row_id = @row_id", new SmartParam("@row_id", patient.Id));
                    sent++;
                    ProcessingPersonMerge handler = OnRecordProcessed;
                    if (handler != null)
                        handler(patient);
                }
            }
            return sent;
        }

        private static string ToXml(MergedPatient patient)
        {
            XmlSerializer serializer = new XmlSerializer(typeof(MergedPatient));
            using (StringWriter w = new StringWriter())
            {
                serializer.Serialize(w, patient);
                return w.ToString();
            }
        }

        /// <summary>Moves the dropped person's portal accounts to the kept person.</summary>
        public void ProcesPersonMerge(MergedPatient merge)
        {
            using (ClientDatabaseConnection cdb = Connect())
                cdb.ExecuteNonQuery("UPDATE nx_account SET person_id = @keep_person_id WHERE person_id = @drop_person_id",
                    new SmartParam("@keep_person_id", merge.KeepPersonId), new SmartParam("@drop_person_id", merge.DropPersonId));
        }
    }
}
