using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Practice
{
    // The locations of a practice by id (the screens translate a location id to its location).
    public partial class GaldaRelLocationCollection
    {
        public Dictionary<string, GaldaRelLocation> ToDictionary()
        {
            Dictionary<string, GaldaRelLocation> index = new Dictionary<string, GaldaRelLocation>(StringComparer.OrdinalIgnoreCase);
            foreach (GaldaRelLocation location in this)
                index[location.Id] = location;
            return index;
        }
    }

    /// <summary>The encounters of a patient at a practice, by id.</summary>
    public class PatientEncounterDictionary : Dictionary<string, PatientEncounter>
    {
        public PatientEncounterDictionary(ClientDatabaseConnection cdb, string patientId, string practiceId)
            : base(StringComparer.OrdinalIgnoreCase)
        {
            foreach (PatientEncounter encounter in new GalraNo.GaldaRel.Documents.PatientEncounterCollection(cdb, patientId, practiceId))
                this[encounter.Id] = encounter;
        }
    }

    // A copy of a default response (the screens' "save as").
    public partial class GaldaRelPracticeDefaultResponse
    {
        public GaldaRelPracticeDefaultResponse(GaldaRelPracticeDefaultResponse src)
            : base(src)
        {
            Category = src.Category;
            OwnerId = src.OwnerId;
            SubCategory = src.SubCategory;
            IsSubcategoryResponse = src.IsSubcategoryResponse;
        }
    }

    // The pharmacy a patient prefers at a practice (column preferred_pharmacy_id).
    public partial class GaldaRelPatientPractice
    {
        public string PreferredPharmacyId { get; set; }
    }

    // A pharmacy of an id (table pharmacy_definition).
    public partial class PharmacyDefinition
    {
        public PharmacyDefinition(ClientDatabaseConnection cdb, string pharmacyId)
            : this()
        {
            NGWebArrayList<PharmacyDefinition> found = new NGWebArrayList<PharmacyDefinition>(cdb, "SELECT * FROM pharmacy_definition WHERE row_id = @row_id",
                new SmartParam("@row_id", pharmacyId ?? string.Empty));
            if (found.Count == 0)
                return;
            Id = found[0].Id;
            Name = found[0].Name;
            NXEnterpiseID = found[0].NXEnterpiseID;
            NXPracticeID = found[0].NXPracticeID;
        }
    }

    /// <summary>The other pharmacies a patient gave with a renewal request (table pharmacy_definition, by the request's alternate pharmacy id).</summary>
    public class PatientAlternatePharmacyCollection : NGWebArrayList<PharmacyDefinition>
    {
        public PatientAlternatePharmacyCollection(ClientDatabaseConnection cdb, string alternatePharmacyId)
            : base(cdb, "SELECT * FROM pharmacy_definition WHERE row_id = @row_id AND delete_ind = 'N'", new SmartParam("@row_id", alternatePharmacyId ?? string.Empty))
        { }
    }
}

namespace GalraNo.GaldaRel.Medications
{
    using GalraNo.GaldaRel.Practice;

    // A patient's medications (the renewal screens match the medications asked for to them).
    public partial class PatientMedicationCollection
    {
        public PatientMedicationCollection(ClientDatabaseConnection cdb, GaldaRelPatient patient)
            : base(cdb, "SELECT * FROM portal_patient_medication WHERE nx_patient_id = @nx_patient_id ORDER BY name", new SmartParam("@nx_patient_id", patient.Id))
        { }
    }
}

namespace GalraNo.GaldaRel.InstantMedicalHistory
{
    // The form of a practice by its number (the appointment answers name it by number).
    public partial class NGWebIMHPracticeComplaint
    {
        public NGWebIMHPracticeComplaint(ClientDatabaseConnection cdb, int id, string nxPracticeId)
            : this(cdb, id.ToString(), nxPracticeId)
        { }
    }
}

namespace GalraNo.GaldaRel.Appointments
{
    // A request of an id, with its notes where asked.
    public partial class GaldaRelAppointmentRequest
    {
        public GaldaRelAppointmentRequest(ClientDatabaseConnection cdb, string appointmentId, bool loadNotes)
            : this(cdb, appointmentId)
        {
            if (loadNotes)
                LoadNotes(cdb);
        }
    }
}

namespace GalraNo.GaldaRel.Practice
{
    using GalraNo.GaldaRel.Guardian;

    // A pharmacy as the renewal screens show it: its address and phones (columns address_line1, city,
    // state, zip, phone, alternate_phone of pharmacy_definition).
    public partial class PharmacyDefinition
    {
        public string AddressLine1 { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public string Zip { get; set; }
        public string Phone { get; set; }
        public string AlternatePhone { get; set; }

        [System.Xml.Serialization.XmlIgnore]
        public NGWebPersonAddress Address
        {
            get { return new NGWebPersonAddress { AddressLine1 = AddressLine1, City = City, State = State, ZipCode = Zip }; }
        }
    }
}
