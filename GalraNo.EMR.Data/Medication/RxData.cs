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
    public enum NoteType
    {
        evMedRxComment = 1, eStop = 2,
        // The refill screens' notes (the pharmacist's request note, the prescriber's response note); no source
        // numbers them: new values, uniqueness only.
        Pharmacist = 3, Response = 4
    }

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

        /// <summary>A copy of the note under another medication (a new note id).</summary>
        public RxNote(string medicationId, RxNote note)
            : this(medicationId, note.Type, note.Text, note.Title, note.NoteDate, note.Writer)
        {
            CreatedBy = note.CreatedBy;
            ModifiedBy = note.ModifiedBy;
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
        /// <summary>The notes of the medication, oldest first; null when the id is no id.</summary>
        public RxNote[] GetNotes(string medicationId)
        {
            Guid id;
            if (!Guid.TryParse(medicationId, out id))
                return null;
            ArrayList notes = new ArrayList();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT note_id, note_type, note_title, note_text, note_date, writer, created_by, modified_by "
                + "FROM rx_note WHERE medication_id = @medication_id ORDER BY note_date", client, new SmartParam("@medication_id", id)))
            {
                foreach (SmartRow row in table)
                {
                    RxNote note = new RxNote(medicationId, (NoteType)row["note_type"].GetInt32(), row["note_text"].GetString(), row["note_title"].GetString(),
                        row["note_date"].IsNull ? DateTime.MinValue : row["note_date"].GetDateTime(), row["writer"].GetString());
                    note.NoteId = row["note_id"].GetString();
                    note.CreatedBy = row["created_by"].GetInt32Safe();
                    note.ModifiedBy = row["modified_by"].GetInt32Safe();
                    notes.Add(note);
                }
            }
            return RxNote.BuildArray(notes);
        }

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
        /// <summary>"Y" when the pharmacy is hidden (pharmacy_mstr.delete_ind).</summary>
        public string DeleteInd { get; set; } = "N";
        // The SureScripts directory's data of an e-prescribing pharmacy (erx_pharmacy).
        public DateTime EnrollDate { get; set; }
        public DateTime UnEnrollDate { get; set; }
        public string PartnerAccount { get; set; } = string.Empty;
        public string ServiceLevel { get; set; } = string.Empty;
        public string StoreNumber { get; set; } = string.Empty;
        public string PharmacyNetwork { get; set; } = string.Empty;
        public string SpecialtyIndicator { get; set; } = string.Empty;
        public string LongTermCareIndicator { get; set; } = string.Empty;

        /// <summary>
        /// Whether two records are the same pharmacy: the same NCPDP id when both have one, else the
        /// same phone number (its digits) at the same five-digit zip code.
        /// </summary>
        public static bool MatchPharmacies(PharmacyData first, PharmacyData second)
        {
            if (first == null || second == null)
                return false;
            if (!string.IsNullOrEmpty(first.NCPDPID) && !string.IsNullOrEmpty(second.NCPDPID))
                return string.Equals(first.NCPDPID.Trim(), second.NCPDPID.Trim(), StringComparison.OrdinalIgnoreCase);
            string phone = Digits(first.Phone);
            return phone.Length > 0 && phone == Digits(second.Phone) && Zip5(first.Zip) == Zip5(second.Zip);
        }

        private static string Digits(string text)
        {
            System.Text.StringBuilder digits = new System.Text.StringBuilder();
            foreach (char c in text ?? string.Empty)
                if (char.IsDigit(c)) digits.Append(c);
            return digits.ToString();
        }

        private static string Zip5(string zip)
        {
            string z = (zip ?? string.Empty).Trim();
            return z.Length > 5 ? z.Substring(0, 5) : z;
        }

        /// <summary>Which of a patient's default pharmacies a pharmacy is.</summary>
        public enum DefaultPharmacyTypeEnum
        {
            None,
            Retail,
            Other,
            MailOrder
        }
    }

    /// <summary>The two pharmacies of a patient (first and second choice).</summary>
    public class PatientPharmacyIDs
    {
        public string PharmacyId1 { get; set; }
        public string PharmacyId2 { get; set; }
        public string PharmacyIdMailOrder { get; set; }
    }

    public interface IPharmacyDataDbHelper
    {
        PharmacyData GetPharmacyMasterEntry(string pharmacyId);
        PharmacyData GetErxPharmacyDataByNCPDP(string ncpdpId);
        List<PharmacyData> GetFilteredPharmacyMasterEntries(GalraNo.EMR.Data.Common.DestinationPharmacySearchParams searchParams);
        List<PharmacyData> GetMappedPharmacyMasterEntries();
        List<PharmacyData> GetUnmappedPharmacyMasterEntries();
        List<PharmacyData> GetAllErxPharmacyData();
        List<PharmacyData> GetMappedErxPharmacyData();
        List<PharmacyData> GetUnmappedErxPharmacyData();
        PharmacyData GetMappedSystemPharmacyFromErxPharmacy(PharmacyData erxPharmacy);
        PharmacyData GetMappedErxPharmacyFromSystemPharmacy(PharmacyData systemPharmacy);
        bool UpsertErxPharmacyRecord(PharmacyData erxPharmacy, int userId);
        Guid AddNewPharmacyToSystem(PharmacyData erxPharmacy, int userId);
        bool AddPharmacyMap(PharmacyData erxPharmacy, Guid pharmacyId, int userId);
        bool RemovePharmacyMap(string ncpdpId);
        bool UnhidePharmacy(PharmacyData systemPharmacy, int userId);
        bool UnhideAndMapPharmacy(PharmacyData erxPharmacy, int userId);
    }

    /// <summary>A pharmacy record could not be written.</summary>
    public class PharmacyDataDbException : Exception
    {
        public PharmacyDataDbException(string message) : base(message) { }
        public PharmacyDataDbException(string message, Exception inner) : base(message, inner) { }
    }

    /// <summary>Pharmacy look-ups (pharmacy_mstr).</summary>
    public class PharmacyDataDbHelper : IPharmacyDataDbHelper
    {
        private static readonly PharmacyDataDbHelper s_instance = new PharmacyDataDbHelper();
        public static PharmacyDataDbHelper Instance { get { return s_instance; } }

        public static string GetPharmacyMstrColumnsForSELECT()
        {
            return "pharmacy_id, name, address_line_1, address_line_2, city, state, zip, phone, fax, ncpdp_id, npi, pharmacy_model ";
        }

        /// <summary>The same columns, each qualified by the table alias ("pm.pharmacy_id, pm.name, ...").</summary>
        public static string GetPharmacyMstrColumnsForSELECT(string tableAlias)
        {
            string[] columns = GetPharmacyMstrColumnsForSELECT().Split(',');
            for (int i = 0; i < columns.Length; i++)
                columns[i] = tableAlias + "." + columns[i].Trim();
            return string.Join(", ", columns) + " ";
        }

        /// <summary>The system pharmacy mapped to the e-prescribing pharmacy of that NCPDP id; null when there is none.</summary>
        public PharmacyData GetMappedSystemPharmacyFromErxPharmacy(string ncpdpId)
        {
            PharmacyData erxPharmacy = GetErxPharmacyDataByNCPDP(ncpdpId);
            return erxPharmacy == null ? null : GetMappedSystemPharmacyFromErxPharmacy(erxPharmacy);
        }

        private const string C_ERX_COLUMNS = "ncpdp_id, name, address_line_1, address_line_2, city, state, zip, phone, fax, npi, pharmacy_model, "
            + "enroll_date, unenroll_date, partner_account, service_level, store_number, network, specialty_ind, longtermcare_ind ";

        /// <summary>The practice's pharmacies mapped to an e-prescribing pharmacy (pharmacy_mstr.ncpdp_id set).</summary>
        public List<PharmacyData> GetMappedPharmacyMasterEntries()
        {
            return LoadMaster("COALESCE(ncpdp_id, '') <> ''");
        }

        /// <summary>The practice's pharmacies mapped to none.</summary>
        public List<PharmacyData> GetUnmappedPharmacyMasterEntries()
        {
            return LoadMaster("COALESCE(ncpdp_id, '') = ''");
        }

        /// <summary>The e-prescribing pharmacies downloaded (erx_pharmacy).</summary>
        public List<PharmacyData> GetAllErxPharmacyData()
        {
            return LoadErx(null);
        }

        public List<PharmacyData> GetMappedErxPharmacyData()
        {
            return LoadErx("ncpdp_id IN (SELECT ncpdp_id FROM pharmacy_mstr WHERE ncpdp_id IS NOT NULL)");
        }

        public List<PharmacyData> GetUnmappedErxPharmacyData()
        {
            return LoadErx("ncpdp_id NOT IN (SELECT ncpdp_id FROM pharmacy_mstr WHERE ncpdp_id IS NOT NULL)");
        }

        /// <summary>The practice's pharmacy the e-prescribing pharmacy is mapped to, or null.</summary>
        public PharmacyData GetMappedSystemPharmacyFromErxPharmacy(PharmacyData erxPharmacy)
        {
            if (erxPharmacy == null || string.IsNullOrEmpty(erxPharmacy.NCPDPID))
                return null;
            List<PharmacyData> found = LoadMaster("ncpdp_id = @ncpdp_id", new SmartParam("@ncpdp_id", erxPharmacy.NCPDPID));
            return found.Count > 0 ? found[0] : null;
        }

        /// <summary>The e-prescribing pharmacy the practice's pharmacy is mapped to, or null.</summary>
        public PharmacyData GetMappedErxPharmacyFromSystemPharmacy(PharmacyData systemPharmacy)
        {
            if (systemPharmacy == null || string.IsNullOrEmpty(systemPharmacy.NCPDPID))
                return null;
            List<PharmacyData> found = LoadErx("ncpdp_id = @ncpdp_id", new SmartParam("@ncpdp_id", systemPharmacy.NCPDPID));
            return found.Count > 0 ? found[0] : null;
        }

        /// <summary>Adds the e-prescribing pharmacy, or updates the one of its NCPDP id.</summary>
        public bool UpsertErxPharmacyRecord(PharmacyData p, int userId)
        {
            if (string.IsNullOrEmpty(p.NCPDPID))
                throw new PharmacyDataDbException("The pharmacy has no NCPDP id.");
            SmartParam[] values = {
                new SmartParam("@ncpdp_id", p.NCPDPID), new SmartParam("@name", p.PharmacyName ?? string.Empty),
                new SmartParam("@address_line_1", p.AddressLine1 ?? string.Empty), new SmartParam("@address_line_2", p.AddressLine2 ?? string.Empty),
                new SmartParam("@city", p.City ?? string.Empty), new SmartParam("@state", p.State ?? string.Empty), new SmartParam("@zip", p.Zip ?? string.Empty),
                new SmartParam("@phone", p.Phone ?? string.Empty), new SmartParam("@fax", p.Fax ?? string.Empty), new SmartParam("@npi", p.NPI ?? string.Empty),
                new SmartParam("@pharmacy_model", p.PharmacyModel ?? string.Empty), new SmartParam("@enroll_date", p.EnrollDate),
                new SmartParam("@unenroll_date", p.UnEnrollDate), new SmartParam("@partner_account", p.PartnerAccount ?? string.Empty),
                new SmartParam("@service_level", p.ServiceLevel ?? string.Empty), new SmartParam("@store_number", p.StoreNumber ?? string.Empty),
                new SmartParam("@network", p.PharmacyNetwork ?? string.Empty), new SmartParam("@specialty_ind", p.SpecialtyIndicator ?? string.Empty),
                new SmartParam("@longtermcare_ind", p.LongTermCareIndicator ?? string.Empty), new SmartParam("@user_id", userId) };
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                if (client.ExecuteNonQuery("UPDATE erx_pharmacy SET name = @name, address_line_1 = @address_line_1, address_line_2 = @address_line_2, "
                    + "city = @city, state = @state, zip = @zip, phone = @phone, fax = @fax, npi = @npi, pharmacy_model = @pharmacy_model, "
                    + "enroll_date = @enroll_date, unenroll_date = @unenroll_date, partner_account = @partner_account, service_level = @service_level, "
                    + "store_number = @store_number, network = @network, specialty_ind = @specialty_ind, longtermcare_ind = @longtermcare_ind, "
                    + "modified_by = @user_id, modify_timestamp = CURRENT_TIMESTAMP WHERE ncpdp_id = @ncpdp_id", values) > 0)
                    return true;
                return client.ExecuteNonQuery("INSERT INTO erx_pharmacy (" + C_ERX_COLUMNS + ", created_by, create_timestamp, modified_by, modify_timestamp) "
                    + "VALUES (@ncpdp_id, @name, @address_line_1, @address_line_2, @city, @state, @zip, @phone, @fax, @npi, @pharmacy_model, @enroll_date, "
                    + "@unenroll_date, @partner_account, @service_level, @store_number, @network, @specialty_ind, @longtermcare_ind, @user_id, "
                    + "CURRENT_TIMESTAMP, @user_id, CURRENT_TIMESTAMP)", values) > 0;
            }
        }

        /// <summary>Adds the e-prescribing pharmacy to the practice's pharmacies, mapped to it; returns its new id.</summary>
        public Guid AddNewPharmacyToSystem(PharmacyData p, int userId)
        {
            Guid id = Guid.NewGuid();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                client.ExecuteNonQuery("INSERT INTO pharmacy_mstr (" + GetPharmacyMstrColumnsForSELECT() + ", delete_ind) VALUES (@pharmacy_id, @name, "
                    + "@address_line_1, @address_line_2, @city, @state, @zip, @phone, @fax, @ncpdp_id, @npi, @pharmacy_model, 'N')",
                    new SmartParam("@pharmacy_id", id.ToString().ToUpper()), new SmartParam("@name", p.PharmacyName ?? string.Empty),
                    new SmartParam("@address_line_1", p.AddressLine1 ?? string.Empty), new SmartParam("@address_line_2", p.AddressLine2 ?? string.Empty),
                    new SmartParam("@city", p.City ?? string.Empty), new SmartParam("@state", p.State ?? string.Empty), new SmartParam("@zip", p.Zip ?? string.Empty),
                    new SmartParam("@phone", p.Phone ?? string.Empty), new SmartParam("@fax", p.Fax ?? string.Empty), new SmartParam("@ncpdp_id", p.NCPDPID ?? string.Empty),
                    new SmartParam("@npi", p.NPI ?? string.Empty), new SmartParam("@pharmacy_model", p.PharmacyModel ?? string.Empty));
            }
            return id;
        }

        /// <summary>Maps the practice's pharmacy to the e-prescribing pharmacy.</summary>
        public bool AddPharmacyMap(PharmacyData erxPharmacy, Guid pharmacyId, int userId)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                return client.ExecuteNonQuery("UPDATE pharmacy_mstr SET ncpdp_id = @ncpdp_id WHERE pharmacy_id = @pharmacy_id",
                    new SmartParam("@ncpdp_id", erxPharmacy.NCPDPID ?? string.Empty), new SmartParam("@pharmacy_id", pharmacyId.ToString().ToUpper())) > 0;
            }
        }

        /// <summary>Unmaps the practice's pharmacy mapped to that NCPDP id.</summary>
        public bool RemovePharmacyMap(string ncpdpId)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                return client.ExecuteNonQuery("UPDATE pharmacy_mstr SET ncpdp_id = NULL WHERE ncpdp_id = @ncpdp_id",
                    new SmartParam("@ncpdp_id", ncpdpId ?? string.Empty)) > 0;
            }
        }

        /// <summary>Shows the hidden pharmacy again.</summary>
        public bool UnhidePharmacy(PharmacyData systemPharmacy, int userId)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                return client.ExecuteNonQuery("UPDATE pharmacy_mstr SET delete_ind = 'N' WHERE pharmacy_id = @pharmacy_id",
                    new SmartParam("@pharmacy_id", systemPharmacy.PharmacyID ?? string.Empty)) > 0;
            }
        }

        /// <summary>Shows again the hidden unmapped pharmacy that matches the e-prescribing pharmacy and maps it to it.</summary>
        public bool UnhideAndMapPharmacy(PharmacyData erxPharmacy, int userId)
        {
            foreach (PharmacyData hidden in LoadMaster("COALESCE(ncpdp_id, '') = '' AND delete_ind = 'Y'"))
            {
                if (!PharmacyData.MatchPharmacies(hidden, erxPharmacy))
                    continue;
                UnhidePharmacy(hidden, userId);
                return AddPharmacyMap(erxPharmacy, new Guid(hidden.PharmacyID), userId);
            }
            return false;
        }

        private static List<PharmacyData> LoadMaster(string where, params SmartParam[] parameters)
        {
            List<PharmacyData> pharmacies = new List<PharmacyData>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT " + GetPharmacyMstrColumnsForSELECT() + ", delete_ind FROM pharmacy_mstr WHERE " + where
                + " ORDER BY name", client, parameters))
            {
                foreach (SmartRow r in table)
                {
                    PharmacyData p = FromRow(r);
                    p.DeleteInd = r["delete_ind"].IsNull ? "N" : r["delete_ind"].GetString();
                    pharmacies.Add(p);
                }
            }
            return pharmacies;
        }

        private static List<PharmacyData> LoadErx(string where, params SmartParam[] parameters)
        {
            List<PharmacyData> pharmacies = new List<PharmacyData>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT " + C_ERX_COLUMNS + "FROM erx_pharmacy" + (where == null ? string.Empty : " WHERE " + where)
                + " ORDER BY name", client, parameters))
            {
                foreach (SmartRow r in table)
                {
                    pharmacies.Add(new PharmacyData
                    {
                        NCPDPID = r["ncpdp_id"].GetString(), PharmacyName = r["name"].GetString(),
                        AddressLine1 = r["address_line_1"].GetString(), AddressLine2 = r["address_line_2"].GetString(),
                        City = r["city"].GetString(), State = r["state"].GetString(), Zip = r["zip"].GetString(),
                        Phone = r["phone"].GetString(), Fax = r["fax"].GetString(), NPI = r["npi"].GetString(),
                        PharmacyModel = r["pharmacy_model"].GetString(), EnrollDate = r["enroll_date"].GetDateTimeSafe(),
                        UnEnrollDate = r["unenroll_date"].GetDateTimeSafe(), PartnerAccount = r["partner_account"].GetString(),
                        ServiceLevel = r["service_level"].GetString(), StoreNumber = r["store_number"].GetString(),
                        PharmacyNetwork = r["network"].GetString(), SpecialtyIndicator = r["specialty_ind"].GetString(),
                        LongTermCareIndicator = r["longtermcare_ind"].GetString()
                    });
                }
            }
            return pharmacies;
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

        /// <summary>The practice's pharmacies (pharmacy_mstr) whose fields start with the criteria given, by name.</summary>
        public List<PharmacyData> GetFilteredPharmacyMasterEntries(GalraNo.EMR.Data.Common.DestinationPharmacySearchParams searchParams)
        {
            List<string> where = new List<string>();
            List<SmartParam> parameters = new List<SmartParam>();
            AddFilter(where, parameters, "name", searchParams.PharmacyName);
            AddFilter(where, parameters, "ncpdp_id", searchParams.NCPDP);
            AddFilter(where, parameters, "phone", searchParams.PhoneNumber);
            AddFilter(where, parameters, "city", searchParams.City);
            AddFilter(where, parameters, "state", searchParams.State);
            AddFilter(where, parameters, "zip", searchParams.Zip);
            string sql = "SELECT " + GetPharmacyMstrColumnsForSELECT() + "FROM pharmacy_mstr"
                + (where.Count > 0 ? " WHERE " + string.Join(" AND ", where.ToArray()) : string.Empty) + " ORDER BY name";
            List<PharmacyData> pharmacies = new List<PharmacyData>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable(sql, client, parameters.ToArray()))
            {
                foreach (SmartRow r in table)
                    pharmacies.Add(FromRow(r));
            }
            return pharmacies;
        }

        private static void AddFilter(List<string> where, List<SmartParam> parameters, string column, string value)
        {
            if (string.IsNullOrEmpty(value))
                return;
            where.Add(column + " LIKE @" + column);
            parameters.Add(new SmartParam("@" + column, value.Trim() + "%"));
        }

        private static PharmacyData FromRow(SmartRow r)
        {
            return new PharmacyData
            {
                PharmacyID = r["pharmacy_id"].GetString(), PharmacyName = r["name"].GetString(),
                AddressLine1 = r["address_line_1"].GetString(), AddressLine2 = r["address_line_2"].GetString(),
                City = r["city"].GetString(), State = r["state"].GetString(), Zip = r["zip"].GetString(),
                Phone = r["phone"].GetString(), Fax = r["fax"].GetString(), NCPDPID = r["ncpdp_id"].GetString(),
                NPI = r["npi"].GetString(), PharmacyModel = r["pharmacy_model"].GetString()
            };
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

    public interface IErxDbHelper
    {
        PatientPharmacyIDs GetPatientPharmacy(string personId, string practiceId);
    }

    /// <summary>E-prescribing look-ups: the pharmacies a prescription goes to.</summary>
    public class ErxDbHelper : IErxDbHelper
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
