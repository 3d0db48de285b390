using System;
using System.Collections.Generic;
using System.Data;
using GalraNo.Data;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Practice;
using GalraNo.NextMD.Core;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Data
{
    /// <summary>
    /// The export audit (table export_audit): which items are still to go to the portal and how their
    /// export ended. The medication export fills it with the patients' medications (table
    /// portal_patient_medication) and marks them complete once sent.
    /// </summary>
    public class ExportAuditData : ZENDAVODataLayerBase
    {
        public const string MedsItemType = "MEDS";
        public const string MedsInitialLoadItemType = "MEDS_INITIAL_LOAD";

        /// <summary>The audit of this process's database.</summary>
        public ExportAuditData()
            : base(null, null, null)
        { }

        public ExportAuditData(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionState)
            : base(session, configProvider, sessionState)
        { }

        /// <summary>Checks the audit table, which the schema files (db/) create; a missing table is told in error.</summary>
        public void InitializeExportInDB(ref string error)
        {
            using (ClientDatabaseConnection cdb = Connect())
                if (!cdb.DoesTableExist("export_audit"))
                    error = "Table export_audit is missing.";
        }

        /// <summary>The same check for the appointment export.</summary>
        public void InitializeApptExportInDB(ref string error)
        {
            InitializeExportInDB(ref error);
        }

        /// <summary>The audit is read and written with plain statements: there is no procedure to create.</summary>
        public void CreateExportStProc(ref string error)
        {
        }

        /// <summary>The medications' initial load row, or null where none was started.</summary>
        public ExportAudit GetMedsInitialLoadRecord()
        {
            using (ClientDatabaseConnection cdb = Connect())
            using (IDataReader reader = cdb.Query("SELECT row_id, uniq_id, export_type, export_status, nx_practices_list FROM export_audit WHERE item_type = @item_type",
                CommandBehavior.Default, new SmartParam("@item_type", MedsInitialLoadItemType)))
            {
                if (!reader.Read())
                    return null;
                return new ExportAudit
                {
                    Id = Convert.ToString(reader.GetValue(0)),
                    UniqId = Convert.ToString(reader.GetValue(1)),
                    ItemType = MedsInitialLoadItemType,
                    ItemExportType = (ExportAudit.ExportType)Convert.ToInt32(reader.GetValue(2)),
                    ItemExportStatus = (ExportAudit.ExportStatus)Convert.ToInt32(reader.GetValue(3)),
                    NXPracticesList = reader.IsDBNull(4) ? new string[0] : Convert.ToString(reader.GetValue(4)).Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries)
                };
            }
        }

        /// <summary>Starts the medications' initial load: an in-progress row covering the site's portal practices.</summary>
        public ExportAudit CreateInitialMedLoadRecordInProgress()
        {
            using (ClientDatabaseConnection cdb = Connect())
            {
                List<string> practices = new List<string>();
                foreach (GaldaRelPractice practice in new GaldaRelPracticesCollection(cdb))
                    if (!string.IsNullOrEmpty(practice.NxEnterpriseId))
                        practices.Add(practice.Id);
                ExportAudit record = new ExportAudit
                {
                    Id = Guid.NewGuid().ToString().ToUpper(),
                    UniqId = Guid.NewGuid().ToString().ToUpper(),
                    ItemType = MedsInitialLoadItemType,
                    ItemExportType = ExportAudit.ExportType.InitialLoad,
                    ItemExportStatus = ExportAudit.ExportStatus.InProgress,
                    NXPracticesList = practices.ToArray()
                };
                cdb.ExecuteNonQuery("INSERT INTO export_audit (row_id, uniq_id, item_type, export_type, export_status, nx_practices_list, create_timestamp) " +
                    "VALUES (@row_id, @uniq_id, @item_type, @export_type, @export_status, @nx_practices_list, @create_timestamp)",
                    new SmartParam("@row_id", record.Id), new SmartParam("@uniq_id", record.UniqId), new SmartParam("@item_type", record.ItemType),
                    new SmartParam("@export_type", (int)record.ItemExportType), new SmartParam("@export_status", (int)record.ItemExportStatus),
                    new SmartParam("@nx_practices_list", string.Join(",", record.NXPracticesList)), new SmartParam("@create_timestamp", DateTime.Now));
                return record;
            }
        }

        /// <summary>Adds a pending audit row for each medication that has none pending and changed since its last one.</summary>
        public static void AddMedsAuditRecordsForExport(ClientDatabaseConnection cdb)
        {
            List<KeyValuePair<string, DateTime>> meds = new List<KeyValuePair<string, DateTime>>();
            using (IDataReader reader = cdb.Query(
                "SELECT m.row_id, m.modify_timestamp FROM portal_patient_medication m WHERE NOT EXISTS (SELECT 1 FROM export_audit a WHERE a.uniq_id = m.row_id " +
                "AND a.item_type = @item_type AND (a.export_status = @pending OR a.item_modify_timestamp >= m.modify_timestamp))",
                CommandBehavior.Default, new SmartParam("@item_type", MedsItemType), new SmartParam("@pending", (int)ExportAudit.ExportStatus.Pending)))
            {
                while (reader.Read())
                    meds.Add(new KeyValuePair<string, DateTime>(Convert.ToString(reader.GetValue(0)), reader.IsDBNull(1) ? DateTime.Now : Convert.ToDateTime(reader.GetValue(1))));
            }
            foreach (KeyValuePair<string, DateTime> med in meds)
            {
                string error;
                AddAuditRecord(cdb, ExportAudit.ExportType.Process, MedsItemType,
                    new ExportAuditKeyValues { UniqId = med.Key, ItemCreateTimestamp = med.Value, ItemModifyTimestamp = med.Value },
                    ExportAudit.ExportStatus.Pending, out error);
                if (!string.IsNullOrEmpty(error))
                    throw new Exception(error);
            }
        }

        /// <summary>Marks the pending audit rows of the items given complete.</summary>
        public static void MarkAuditRecordsComplete(ClientDatabaseConnection cdb, string[] uniqIds)
        {
            foreach (string id in uniqIds)
                cdb.ExecuteNonQuery("UPDATE export_audit SET export_status = @complete WHERE uniq_id = @uniq_id AND export_status = @pending",
                    new SmartParam("@complete", (int)ExportAudit.ExportStatus.Complete), new SmartParam("@uniq_id", id),
                    new SmartParam("@pending", (int)ExportAudit.ExportStatus.Pending));
        }

        /// <summary>Writes an audit row for an item processed; a failure is told in error.</summary>
        public static void AddAuditRecord(ClientDatabaseConnection cdb, ExportAudit.ExportType type, ExportAuditKeyValues item, ExportAudit.ExportStatus status, out string error)
        {
            AddAuditRecord(cdb, type, string.Empty, item, status, out error);
        }

        private static void AddAuditRecord(ClientDatabaseConnection cdb, ExportAudit.ExportType type, string itemType, ExportAuditKeyValues item, ExportAudit.ExportStatus status, out string error)
        {
            error = string.Empty;
            try
            {
                cdb.ExecuteNonQuery("INSERT INTO export_audit (row_id, uniq_id, item_type, export_type, export_status, item_create_timestamp, item_modify_timestamp, create_timestamp) " +
                    "VALUES (@row_id, @uniq_id, @item_type, @export_type, @export_status, @item_create_timestamp, @item_modify_timestamp, @create_timestamp)",
                    new SmartParam("@row_id", Guid.NewGuid().ToString().ToUpper()), new SmartParam("@uniq_id", item.UniqId), new SmartParam("@item_type", itemType),
                    new SmartParam("@export_type", (int)type), new SmartParam("@export_status", (int)status),
                    new SmartParam("@item_create_timestamp", item.ItemCreateTimestamp), new SmartParam("@item_modify_timestamp", item.ItemModifyTimestamp),
                    new SmartParam("@create_timestamp", DateTime.Now));
            }
            catch (Exception ex)
            {
                error = UtilityFunctions.RecursiveExceptionMessage(ex);
            }
        }

        /// <summary>The exported medications of the practices as items; failed is set (and message given) where one practice failed.</summary>
        public string FetchExportedMedsFromServer(string[] nxPracticeIds, ref bool failed, ref string message)
        {
            System.Text.StringBuilder sb = new System.Text.StringBuilder();
            using (ClientDatabaseConnection cdb = Connect())
            {
                foreach (string practiceId in nxPracticeIds ?? new string[0])
                {
                    try
                    {
                        using (System.Data.IDataReader reader = cdb.Query("SELECT nx_practice_id, person_id, medication_id FROM nx_export_audit WHERE nx_practice_id = @nx_practice_id",
                            System.Data.CommandBehavior.Default, new SmartParam("@nx_practice_id", practiceId)))
                        {
                            while (reader.Read())
                                sb.AppendFormat("<{0},{1},{2}>", reader.GetValue(0), reader.GetValue(1), reader.GetValue(2));
                        }
                    }
                    catch (Exception ex)
                    {
                        failed = true;
                        message = ex.Message;
                    }
                }
            }
            return sb.ToString();
        }

        /// <summary>Records the items as exported in the status given; failed is set (and message given) where one failed.</summary>
        public void AddAuditMedsRecords(GalraNo.GaldaRel.Contracts.ExportAuditKeyValues[] items, GalraNo.GaldaRel.Contracts.ExportAudit.ExportStatus status,
            ref bool failed, ref string message)
        {
            using (ClientDatabaseConnection cdb = Connect())
            {
                foreach (GalraNo.GaldaRel.Contracts.ExportAuditKeyValues item in items)
                {
                    try
                    {
                        cdb.ExecuteNonQuery("INSERT INTO nx_export_audit (nx_practice_id, person_id, medication_id, export_status, create_timestamp) " +
                            "VALUES (@nx_practice_id, @person_id, @medication_id, @export_status, @create_timestamp)",
                            new SmartParam("@nx_practice_id", item.NxPracticeId), new SmartParam("@person_id", item.PersonId),
                            new SmartParam("@medication_id", item.MedicationId), new SmartParam("@export_status", (int)status),
                            new SmartParam("@create_timestamp", DateTime.Now));
                    }
                    catch (Exception ex)
                    {
                        failed = true;
                        message = ex.Message;
                    }
                }
            }
        }

        /// <summary>Marks the first load of the medications done (configuration option initial_med_load_complete).</summary>
        public void MarkInitialMedLoadComplete()
        {
            using (ClientDatabaseConnection cdb = Connect())
            {
                cdb.ExecuteNonQuery("UPDATE configuration_options SET option_value = 'Y' WHERE key_name = 'initial_med_load_complete'");
            }
        }
    }
}
