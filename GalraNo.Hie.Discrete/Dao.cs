using System;
using System.Collections.Generic;
using System.Data;
using AutoMapper;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.EMR.Data.HIE;
using GalraNo.EMR.Data.Alerts.Providers;
using GalraNo.Hie.Discrete.Dao.Interfaces;
using GalraNo.Hie.Discrete.Model;

namespace GalraNo.Hie.Discrete.Dao.Interfaces
{
    public interface IDocumentsDao
    {
        DataTable GetPatientDocuments(string personId, string practiceId, bool enterpriseChart);
        bool GetDocumentContent(Guid documentId, ref string xmlContent, ref string xslContent);
        DataTable GetReconciliations(Guid documentId);
    }

    public interface IAllergyDao
    {
        /// <summary>The patient's allergies in the chart (patient_allergy), not deleted.</summary>
        DataTable GetPatientAllergies(string personId, string enterpriseId);
    }
    public interface IMedicationsDao { }
    public interface IDrugInteractionDao { }
    public interface IEncounterDao { }
    public interface IDdiTrackingDao { }
    public interface IProblemDao { }
    public interface IPracticeDao { }
    public interface IProcedureDao { }

    public interface IProviderAlertDao
    {
        /// <summary>The HIE gateway's discovery service address; empty when none is set up.</summary>
        string GetDiscoveryServiceUrl();

        void SaveAlert(ProviderAlert alert);
    }
}

namespace GalraNo.Hie.Discrete.Dao
{
    /// <summary>The patient's HIE documents (hie_document) and the reconciliations run on them.</summary>
    public class DocumentsDao : IDocumentsDao
    {
        public DataTable GetPatientDocuments(string personId, string practiceId, bool enterpriseChart)
        {
            string sql = "SELECT hie_document_id AS document_id, external_rec_id, description, practice_id, deprecated_ind, on_demand_ind, snapshot_ind "
                         + "FROM hie_document WHERE person_id = @person_id"
                         + (enterpriseChart ? "" : " AND practice_id = @practice_id")
                         + " ORDER BY create_timestamp";
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = enterpriseChart
                ? new SmartDataTable(sql, client, new SmartParam("@person_id", personId))
                : new SmartDataTable(sql, client, new SmartParam("@person_id", personId), new SmartParam("@practice_id", practiceId)))
            {
                return table.DataTable.Copy();
            }
        }

        public bool GetDocumentContent(Guid documentId, ref string xmlContent, ref string xslContent)
        {
            return new HIEDocumentDataAccess().GetHIEDocumentContent(documentId, ref xmlContent, ref xslContent);
        }

        public DataTable GetReconciliations(Guid documentId)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT reconciliation_id, reconciliation_date, user_name FROM hie_reconciliation WHERE hie_document_id = @id ORDER BY reconciliation_date",
                client, new SmartParam("@id", documentId)))
            {
                return table.DataTable.Copy();
            }
        }
    }

    public class AllergyDao : IAllergyDao
    {
        public DataTable GetPatientAllergies(string personId, string enterpriseId)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT uniq_id, allergy_id, description, date_onset, date_resolved, intolerance_ind "
                                                             + "FROM patient_allergy WHERE person_id = @person_id AND enterprise_id = @enterprise_id AND delete_ind = 'N' ORDER BY description",
                client, new SmartParam("@person_id", new Guid(personId)), new SmartParam("@enterprise_id", enterpriseId)))
            {
                return table.DataTable.Copy();
            }
        }
    }
    public class MedicationsDao : IMedicationsDao { }
    public class DrugInteractionDao : IDrugInteractionDao { }
    public class EncounterDao : IEncounterDao { }
    public class DdiTrackingDao : IDdiTrackingDao { }
    public class ProblemDao : IProblemDao { }
    public class PracticeDao : IPracticeDao { }
    public class ProcedureDao : IProcedureDao { }

    public class ProviderAlertDao : IProviderAlertDao
    {
        public string GetDiscoveryServiceUrl()
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                SmartValue value = client.ExecuteSmartValue("SELECT hie_gateway_discovery_svc_url FROM sys_info");
                return value.IsNullOrEmpty ? string.Empty : value.ToString().Trim();
            }
        }

        public void SaveAlert(ProviderAlert alert)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                client.ExecuteNonQuery("INSERT INTO hie_provider_alert (alert_id, practice_id, person_id, sender_user_id, recipient, alert_text, create_timestamp) "
                                       + "VALUES (@alert_id, @practice_id, @person_id, @sender_user_id, @recipient, @alert_text, CURRENT_TIMESTAMP)",
                    new SmartParam("@alert_id", alert.AlertId), new SmartParam("@practice_id", alert.PracticeId),
                    new SmartParam("@person_id", alert.PersonId), new SmartParam("@sender_user_id", alert.SenderUserId),
                    new SmartParam("@recipient", alert.Recipient), new SmartParam("@alert_text", alert.AlertText));
            }
        }
    }
}
