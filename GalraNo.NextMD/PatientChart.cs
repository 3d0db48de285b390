using System;
using System.Text;
using GalraNo.Data;
using GalraNo.GaldaRel.Appointments;
using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Medications;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>
    /// Adds portal items (messages, appointment requests, medication renewals) to a patient's chart: each
    /// becomes an entry of an encounter (table nx_patient_chart_item), either an encounter the user picked or a
    /// new one made for the item (table nx_patient_encounter, locked where the caller asks).
    /// </summary>
    public static class PatientChart
    {
        public const string MessageItemType = "MESSAGE";
        public const string AppointmentRequestItemType = "APPT_REQ";
        public const string MedicationRenewalItemType = "MED_RENEWAL";

        public static void AddMessage(ClientDatabaseConnection cdb, NGWebObject user, string enterpriseId, string patientId, string encounterId, GaldaRelCommunication message)
        {
            AddItem(cdb, user, encounterId, patientId, MessageItemType, message.Id, message.Subject + Environment.NewLine + message.Body);
        }

        public static void AddMessage(ClientDatabaseConnection cdb, NGWebObject user, string enterpriseId, GaldaRelCommunication message, string providerId, string locationId)
        {
            AddMessage(cdb, user, enterpriseId, message, providerId, locationId, false);
        }

        /// <summary>Adds the message to a new encounter of its sender.</summary>
        public static void AddMessage(ClientDatabaseConnection cdb, NGWebObject user, string enterpriseId, GaldaRelCommunication message, string providerId, string locationId, bool locked)
        {
            string encounterId = NewEncounter(cdb, user, message.SenderID, providerId, locationId, locked);
            AddMessage(cdb, user, enterpriseId, message.SenderID, encounterId, message);
        }

        public static void AddApptRequest(ClientDatabaseConnection cdb, NGWebObject user, string encounterId, string enterpriseId, GaldaRelAppointmentRequest request)
        {
            AddItem(cdb, user, encounterId, request.PatientId, AppointmentRequestItemType, request.Id, request.RequestText);
        }

        public static void AddApptRequestToNewEncounter(ClientDatabaseConnection cdb, NGWebObject user, string enterpriseId, GaldaRelAppointmentRequest request, string providerId, string locationId)
        {
            AddApptRequestToNewEncounter(cdb, user, enterpriseId, request, providerId, locationId, false);
        }

        public static void AddApptRequestToNewEncounter(ClientDatabaseConnection cdb, NGWebObject user, string enterpriseId, GaldaRelAppointmentRequest request, string providerId, string locationId, bool locked)
        {
            string encounterId = NewEncounter(cdb, user, request.PatientId, providerId, locationId, locked);
            AddApptRequest(cdb, user, encounterId, enterpriseId, request);
        }

        public static void AddMedRenewal(ClientDatabaseConnection cdb, NGWebObject user, string encounterId, string enterpriseId, MedicationRenewalTransaction transaction)
        {
            StringBuilder text = new StringBuilder();
            foreach (MedicationRenewalItem item in transaction.LineItems)
                text.AppendLine(item.MedicationName + " " + item.Status);
            AddItem(cdb, user, encounterId, transaction.PatientId, MedicationRenewalItemType, transaction.Id, text.ToString());
        }

        public static void AddMedRenewalToNewEncounter(ClientDatabaseConnection cdb, NGWebObject user, string enterpriseId, MedicationRenewalTransaction transaction, string providerId, string locationId)
        {
            AddMedRenewalToNewEncounter(cdb, user, enterpriseId, transaction, providerId, locationId, false);
        }

        public static void AddMedRenewalToNewEncounter(ClientDatabaseConnection cdb, NGWebObject user, string enterpriseId, MedicationRenewalTransaction transaction, string providerId, string locationId, bool locked)
        {
            string encounterId = NewEncounter(cdb, user, transaction.PatientId, providerId, locationId, locked);
            AddMedRenewal(cdb, user, encounterId, enterpriseId, transaction);
        }

        /// <summary>A new encounter of the patient, today, by the provider at the location; its id.</summary>
        public static string NewEncounter(ClientDatabaseConnection cdb, NGWebObject user, string patientId, string providerId, string locationId, bool locked)
        {
            string encounterId = Guid.NewGuid().ToString();
            cdb.ExecuteNonQuery("INSERT INTO nx_patient_encounter (row_id, created_by, modified_by, name, person_id, encounter_date_time, rendering_provider_id, location_id, locked_ind) " +
                "VALUES (@row_id, @created_by, @created_by, @name, @person_id, @encounter_date_time, @rendering_provider_id, @location_id, @locked_ind)",
                new SmartParam("@row_id", encounterId), new SmartParam("@created_by", user == null ? string.Empty : user.Id),
                new SmartParam("@name", "Patient Portal"), new SmartParam("@person_id", patientId ?? string.Empty),
                new SmartParam("@encounter_date_time", DateTime.Now), new SmartParam("@rendering_provider_id", providerId ?? string.Empty),
                new SmartParam("@location_id", locationId ?? string.Empty), new SmartParam("@locked_ind", locked ? "Y" : "N"));
            return encounterId;
        }

        /// <summary>Adds an entry (an item of a type, its text) to an encounter of the patient.</summary>
        public static void AddItem(ClientDatabaseConnection cdb, NGWebObject user, string encounterId, string patientId, string itemType, string itemId, string text)
        {
            cdb.ExecuteNonQuery("INSERT INTO nx_patient_chart_item (row_id, created_by, encounter_id, person_id, item_type, item_id, item_text) " +
                "VALUES (@row_id, @created_by, @encounter_id, @person_id, @item_type, @item_id, @item_text)",
                new SmartParam("@row_id", Guid.NewGuid().ToString()), new SmartParam("@created_by", user == null ? string.Empty : user.Id),
                new SmartParam("@encounter_id", encounterId ?? string.Empty), new SmartParam("@person_id", patientId ?? string.Empty),
                new SmartParam("@item_type", itemType), new SmartParam("@item_id", itemId ?? string.Empty), new SmartParam("@item_text", text ?? string.Empty));
        }
    }

    /// <summary>
    /// Charts what the portal screens forward or answer: an appointment request with its answers, medication
    /// renewals with their notes. With no encounter given, a new one is made (locked for the locked kinds).
    /// </summary>
    public class PatientChartManager
    {
        private readonly ClientDatabaseConnection m_Cdb;

        public PatientChartManager(ClientDatabaseConnection cdb)
        {
            m_Cdb = cdb;
        }

        public void ChartApptResponse(ClientDatabaseConnection cdb, GaldaRelAppointmentRequest request, GaldaRelAppointmentResponseCollection responses, GalraNo.GaldaRel.Communications.AddToChartType chartType, string encounterId)
        {
            StringBuilder text = new StringBuilder(request.RequestText);
            if (responses != null)
            {
                foreach (GaldaRelAppointmentResponse response in responses)
                    text.AppendLine().Append(response.Originator).Append(": ").Append(response.Message);
            }
            string encounter = string.IsNullOrEmpty(encounterId) ? PatientChart.NewEncounter(cdb ?? m_Cdb, null, request.PatientId, null, null, IsLocked(chartType)) : encounterId;
            PatientChart.AddItem(cdb ?? m_Cdb, null, encounter, request.PatientId, PatientChart.AppointmentRequestItemType, request.Id, text.ToString());
        }

        public void ChartMedRenewal(ClientDatabaseConnection cdb, MedRenewalTransCollection requests, GalraNo.GaldaRel.Communications.AddToChartType chartType, string encounterId)
        {
            foreach (MedicationRenewalTransaction request in requests)
            {
                StringBuilder text = new StringBuilder();
                foreach (MedicationRenewalItem item in request.LineItems)
                    text.AppendLine(item.MedicationName + " " + item.Status);
                if (request.Notes != null)
                {
                    foreach (GaldaRelObjectNote note in request.Notes)
                        text.AppendLine(note.Text);
                }
                string encounter = string.IsNullOrEmpty(encounterId) ? PatientChart.NewEncounter(cdb ?? m_Cdb, null, request.PatientId, null, null, IsLocked(chartType)) : encounterId;
                PatientChart.AddItem(cdb ?? m_Cdb, null, encounter, request.PatientId, PatientChart.MedicationRenewalItemType, request.Id, text.ToString());
            }
        }

        private static bool IsLocked(GalraNo.GaldaRel.Communications.AddToChartType chartType)
        {
            return chartType == GalraNo.GaldaRel.Communications.AddToChartType.NewLocked || chartType == GalraNo.GaldaRel.Communications.AddToChartType.NewEncounterLocked || chartType == GalraNo.GaldaRel.Communications.AddToChartType.AddToLocked;
        }
    }
}
