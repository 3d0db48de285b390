using System;
using System.Collections;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.EMR.Data.Common;

namespace GalraNo.EMR.Data.Medication
{
    /// <summary>Where a prescription stands.</summary>
    public enum MED_STATUS { ACTIVE, eStopped, eCancelled, ePending, ePharmaStat }

    /// <summary>The kind of a prescription note (rx_note.note_type); 1 is the normal Rx comment.</summary>
    public enum NoteType { evMedRxComment = 1, eStop = 2 }

    /// <summary>How a prescription goes to the pharmacy.</summary>
    public enum SendMethodEnum { None, Fax }

    /// <summary>A note on a prescription (rx_note).</summary>
    public class RxNote
    {
        public RxNote(string medicationId, NoteType type, string text)
            : this(medicationId, type, text, string.Empty, BaseDbHelper.GetLocalDateTime(), string.Empty)
        {
        }

        public RxNote(string medicationId, NoteType type, string text, string title, DateTime date, string writer)
        {
            NoteId = Guid.NewGuid().ToString();
            MedicationID = medicationId;
            Type = type;
            Text = text;
            Title = title;
            NoteDate = date;
            Writer = writer;
        }

        public string NoteId { get; set; }
        public string MedicationID { get; set; }
        public NoteType Type { get; set; }
        public string Text { get; set; }
        public string Title { get; set; }
        public DateTime NoteDate { get; set; }
        public string Writer { get; set; }
        public int CreatedBy { get; set; }
        public int ModifiedBy { get; set; }

        public static RxNote[] BuildArray(ArrayList list)
        {
            return (RxNote[])list.ToArray(typeof(RxNote));
        }
    }

    /// <summary>Writes prescription notes (rx_note) and keeps the Rx comment in step with them.</summary>
    public class RxNotesDbHelper
    {
        /// <summary>Stores the medication's notes not stored yet.</summary>
        public void AddNotesToMedication(MedicationData medData, string userId)
        {
            if (medData.RxNotes != null)
                AddNotesToMedication(medData.Id, medData.RxNotes, userId);
        }

        /// <summary>Stores the notes not stored yet under that medication.</summary>
        public void AddNotesToMedication(Guid medicationId, RxNote[] notes, string userId)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                foreach (RxNote note in notes)
                {
                    Guid noteId;
                    if (!Guid.TryParse(note.NoteId, out noteId))
                        noteId = Guid.NewGuid();
                    note.NoteId = noteId.ToString();
                    note.MedicationID = medicationId.ToString();
                    SmartValue exists = client.ExecuteSmartValue("SELECT COUNT(*) FROM rx_note WHERE note_id = @note_id", new SmartParam("@note_id", noteId));
                    if (exists.GetInt32() > 0)
                        continue;
                    client.ExecuteNonQuery("INSERT INTO rx_note (note_id, medication_id, note_type, note_title, note_text, note_date, writer, created_by, modified_by) "
                        + "VALUES (@note_id, @medication_id, @note_type, @note_title, @note_text, @note_date, @writer, @created_by, @modified_by)",
                        new SmartParam("@note_id", noteId), new SmartParam("@medication_id", medicationId), new SmartParam("@note_type", (int)note.Type),
                        new SmartParam("@note_title", note.Title ?? string.Empty), new SmartParam("@note_text", note.Text ?? string.Empty),
                        new SmartParam("@note_date", note.NoteDate), new SmartParam("@writer", note.Writer ?? string.Empty),
                        new SmartParam("@created_by", note.CreatedBy != 0 ? note.CreatedBy : Convert.ToInt32(userId)),
                        new SmartParam("@modified_by", note.ModifiedBy != 0 ? note.ModifiedBy : Convert.ToInt32(userId)));
                }
            }
        }

        /// <summary>When the medication has an Rx comment and no comment note, stores the comment as its comment note.</summary>
        public void SyncNewRxNotestoRxComments(MedicationData medData, string userId)
        {
            if (medData.PrescribeData == null || string.IsNullOrEmpty(medData.PrescribeData.RxComment))
                return;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                SmartValue count = client.ExecuteSmartValue("SELECT COUNT(*) FROM rx_note WHERE medication_id = @medication_id AND note_type = @note_type",
                    new SmartParam("@medication_id", medData.Id), new SmartParam("@note_type", (int)NoteType.evMedRxComment));
                if (count.GetInt32() > 0)
                    return;
            }
            AddNotesToMedication(medData.Id, new[] { new RxNote(medData.Id.ToString(), NoteType.evMedRxComment, medData.PrescribeData.RxComment) }, userId);
        }
    }

    /// <summary>The eligibility answer a prescription was written under, kept with its medication and encounter.</summary>
    public class EncounterEligibilityData
    {
        public Guid PatientMedicationID { get; set; }
        public string EncounterID { get; set; }
        public string PBM_Id { get; set; }
        public string EligibilityData { get; set; }

        public void Save()
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                client.ExecuteNonQuery("DELETE FROM encounter_eligibility WHERE medication_id = @medication_id", new SmartParam("@medication_id", PatientMedicationID));
                client.ExecuteNonQuery("INSERT INTO encounter_eligibility (medication_id, enc_id, pbm_id, eligibility_data) VALUES (@medication_id, @enc_id, @pbm_id, @data)",
                    new SmartParam("@medication_id", PatientMedicationID), new SmartParam("@enc_id", EncounterID ?? string.Empty),
                    new SmartParam("@pbm_id", PBM_Id ?? string.Empty), new SmartParam("@data", EligibilityData ?? string.Empty));
            }
        }
    }

    /// <summary>The dosage (sig) of a prescription (dosage_order): an FDB sig (POEOSTRID), a custom or a pediatric one.</summary>
    public class DosageOrder : MappableObject
    {
        public string UniqueID { get; set; }
        public int POEOSTRID { get; set; }
        public int GCN_SeqNo { get; set; }
        public string ProviderID { get; set; }
        public string LocationID { get; set; }
        public bool IsSimpleSig { get; set; }
        public string SigDescription { get; set; }
        public int CreatedBy { get; set; } = -1;
        public int ModifiedBy { get; set; }

        protected virtual string OrderType { get { return "F"; } }

        /// <summary>Writes the dosage order (insert, or update of the row of its id).</summary>
        public virtual void Save()
        {
            Guid id;
            if (!Guid.TryParse(UniqueID, out id))
            {
                id = Guid.NewGuid();
                UniqueID = id.ToString().ToUpper();
            }
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                SmartParam[] p =
                {
                    new SmartParam("@uniq_id", id), new SmartParam("@order_type", OrderType), new SmartParam("@poeostrid", POEOSTRID),
                    new SmartParam("@gcn_seqno", GCN_SeqNo), new SmartParam("@provider_id", ProviderID ?? string.Empty),
                    new SmartParam("@location_id", LocationID ?? string.Empty), new SmartParam("@sig_desc", SigDescription ?? string.Empty),
                    new SmartParam("@delete_ind", DeleteFlag), new SmartParam("@created_by", CreatedBy), new SmartParam("@modified_by", ModifiedBy)
                };
                if (client.ExecuteNonQuery("UPDATE dosage_order SET order_type = @order_type, poeostrid = @poeostrid, gcn_seqno = @gcn_seqno, provider_id = @provider_id, "
                    + "location_id = @location_id, sig_desc = @sig_desc, delete_ind = @delete_ind, modified_by = @modified_by WHERE uniq_id = @uniq_id", p) == 0)
                {
                    client.ExecuteNonQuery("INSERT INTO dosage_order (uniq_id, order_type, poeostrid, gcn_seqno, provider_id, location_id, sig_desc, delete_ind, created_by, modified_by) "
                        + "VALUES (@uniq_id, @order_type, @poeostrid, @gcn_seqno, @provider_id, @location_id, @sig_desc, @delete_ind, @created_by, @modified_by)", p);
                }
            }
        }

        protected virtual string DeleteFlag { get { return "N"; } }
    }

    /// <summary>A sig the practice wrote itself.</summary>
    public class DosageOrderCustom : DosageOrder
    {
        public bool DeleteInd { get; set; }
        protected override string OrderType { get { return "C"; } }
        protected override string DeleteFlag { get { return DeleteInd ? "Y" : "N"; } }
    }

    /// <summary>A pediatric (weight-based) sig.</summary>
    public class PediatricSigOrder : DosageOrder
    {
        protected override string OrderType { get { return "P"; } }
    }

    /// <summary>A pharmacy (pharmacy_mstr).</summary>
    public class PharmacyData
    {
        public string PharmacyID { get; set; } = string.Empty;
        public string PharmacyName { get; set; } = string.Empty;
        public string AddressLine1 { get; set; } = string.Empty;
        public string AddressLine2 { get; set; } = string.Empty;
        public string City { get; set; } = string.Empty;
        public string State { get; set; } = string.Empty;
        public string Zip { get; set; } = string.Empty;
        public string Phone { get; set; } = string.Empty;
        public string Fax { get; set; } = string.Empty;
        public string NCPDPID { get; set; } = string.Empty;
        public string NPI { get; set; } = string.Empty;
        /// <summary>"MO" for mail order, else retail.</summary>
        public string PharmacyModel { get; set; } = string.Empty;
        /// <summary>The placeholder for a patient with no pharmacy.</summary>
        public bool IsBlank { get; set; }
    }

    /// <summary>The two pharmacies of a patient (first and second choice).</summary>
    public class PatientPharmacyIDs
    {
        public string PharmacyId1 { get; set; }
        public string PharmacyId2 { get; set; }
    }

    public interface IPharmacyDataDbHelper
    {
        PharmacyData GetPharmacyMasterEntry(string pharmacyId);
        PharmacyData GetErxPharmacyDataByNCPDP(string ncpdpId);
    }

    /// <summary>Pharmacy look-ups (pharmacy_mstr).</summary>
    public class PharmacyDataDbHelper : IPharmacyDataDbHelper
    {
        private static readonly PharmacyDataDbHelper s_instance = new PharmacyDataDbHelper();
        public static IPharmacyDataDbHelper Instance { get { return s_instance; } }

        public static string GetPharmacyMstrColumnsForSELECT()
        {
            return "pharmacy_id, name, address_line_1, address_line_2, city, state, zip, phone, fax, ncpdp_id, npi, pharmacy_model ";
        }

        public PharmacyData GetPharmacyMasterEntry(string pharmacyId)
        {
            Guid id;
            if (!Guid.TryParse(pharmacyId, out id))
                return null;
            return Load("pharmacy_id = @key", new SmartParam("@key", id.ToString().ToUpper()));
        }

        public PharmacyData GetErxPharmacyDataByNCPDP(string ncpdpId)
        {
            return Load("ncpdp_id = @key", new SmartParam("@key", ncpdpId ?? string.Empty));
        }

        private static PharmacyData Load(string where, SmartParam key)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT " + GetPharmacyMstrColumnsForSELECT() + "FROM pharmacy_mstr WHERE " + where, client, key))
            {
                if (table.Count == 0)
                    return null;
                SmartRow r = table[0];
                return new PharmacyData
                {
                    PharmacyID = r["pharmacy_id"].GetString(), PharmacyName = r["name"].GetString(),
                    AddressLine1 = r["address_line_1"].GetString(), AddressLine2 = r["address_line_2"].GetString(),
                    City = r["city"].GetString(), State = r["state"].GetString(), Zip = r["zip"].GetString(),
                    Phone = r["phone"].GetString(), Fax = r["fax"].GetString(), NCPDPID = r["ncpdp_id"].GetString(),
                    NPI = r["npi"].GetString(), PharmacyModel = r["pharmacy_model"].GetString()
                };
            }
        }
    }

    /// <summary>E-prescribing look-ups: the pharmacies a prescription goes to.</summary>
    public class ErxDbHelper
    {
        /// <summary>The patient's own pharmacies (patient_pharmacy, by preference order).</summary>
        public PatientPharmacyIDs GetPatientPharmacy(string personId, string practiceId)
        {
            PatientPharmacyIDs ids = new PatientPharmacyIDs();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT pharmacy_id FROM patient_pharmacy WHERE person_id = @person_id AND practice_id = @practice_id ORDER BY seq_nbr",
                client, new SmartParam("@person_id", personId), new SmartParam("@practice_id", practiceId)))
            {
                if (table.Count > 0) ids.PharmacyId1 = table[0]["pharmacy_id"].GetString();
                if (table.Count > 1) ids.PharmacyId2 = table[1]["pharmacy_id"].GetString();
            }
            return ids;
        }

        /// <summary>The practice's internal pharmacy (its STAT one when stat), with the patient's own second; the patient's own when the practice has none.</summary>
        public PatientPharmacyIDs GetPharmacyForPatient(string personId, string practiceId, bool stat, bool internalPharmacy)
        {
            PatientPharmacyIDs own = GetPatientPharmacy(personId, practiceId);
            if (!internalPharmacy)
                return own;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT pharmacy_id FROM internal_pharmacy WHERE practice_id = @practice_id AND stat_ind = @stat_ind",
                client, new SmartParam("@practice_id", practiceId), new SmartParam("@stat_ind", stat ? "Y" : "N")))
            {
                if (table.Count == 0)
                    return own;
                return new PatientPharmacyIDs { PharmacyId1 = table[0]["pharmacy_id"].GetString(), PharmacyId2 = own.PharmacyId1 };
            }
        }
    }

    /// <summary>User look-ups for prescriptions.</summary>
    public class UserDbHelper
    {
        /// <summary>The user's full name, or an empty string.</summary>
        public string GetUserName(string userId)
        {
            return new UserDataAccess().GetUserFullName(Convert.ToInt32(userId));
        }

        /// <summary>The user, or null.</summary>
        public UserData GetSystemUser(string userId)
        {
            return new UserDataAccess().GetUserData(Convert.ToInt32(userId));
        }
    }
}
