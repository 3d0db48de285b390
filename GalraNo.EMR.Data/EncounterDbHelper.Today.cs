using System;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data
{
    /// <summary>What finding or creating a patient's encounter of a day takes, and the encounter found (sEncID, sEncNbr).</summary>
    public class GetValidEncObj
    {
        public GetValidEncObj(string encId, string encNbr, DateTime encDate, string enterpriseId, string practiceId, string personId,
            string providerId, string locationId, string userId, string source)
        {
            sEncID = encId ?? string.Empty;
            sEncNbr = encNbr ?? string.Empty;
            EncDate = encDate;
            EnterpriseId = enterpriseId;
            PracticeId = practiceId;
            PersonId = personId;
            ProviderId = providerId;
            LocationId = locationId;
            UserId = userId;
            Source = source;
        }

        public string sEncID { get; set; }
        public string sEncNbr { get; set; }
        public DateTime EncDate { get; set; }
        public string EnterpriseId { get; set; }
        public string PracticeId { get; set; }
        public string PersonId { get; set; }
        public string ProviderId { get; set; }
        public string LocationId { get; set; }
        public string UserId { get; set; }
        /// <summary>The application asking ("EHR").</summary>
        public string Source { get; set; }
    }

    public partial class EncounterDbHelper
    {
        /// <summary>The patient's unlocked encounter of that day in the practice (the latest); false when there is none.</summary>
        public bool GetValidEncounter(ref GetValidEncObj values)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT enc_id, enc_nbr FROM patient_encounter WHERE person_id = @person_id AND practice_id = @practice_id "
                + "AND enc_timestamp >= @day AND enc_timestamp < @next_day AND COALESCE(lock_ind, 'N') = 'N' ORDER BY enc_timestamp DESC", client,
                new SmartParam("@person_id", new Guid(values.PersonId)), new SmartParam("@practice_id", values.PracticeId),
                new SmartParam("@day", values.EncDate.Date), new SmartParam("@next_day", values.EncDate.Date.AddDays(1))))
            {
                if (table.Count == 0)
                    return false;
                values.sEncID = table[0]["enc_id"].GetString().ToUpper();
                values.sEncNbr = table[0]["enc_nbr"].GetString();
                return true;
            }
        }

        /// <summary>Creates the patient's encounter at that time with the provider and location.</summary>
        public bool CreateEncounter(ref GetValidEncObj values)
        {
            Guid encId = Guid.NewGuid();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                int nbr = client.ExecuteSmartValue("SELECT COALESCE(MAX(enc_nbr), 0) + 1 FROM patient_encounter").GetInt32();
                client.ExecuteNonQuery("INSERT INTO patient_encounter (enc_id, enc_nbr, enterprise_id, practice_id, person_id, enc_timestamp, lock_ind, "
                    + "rendering_provider_id, location_id) VALUES (@enc_id, @enc_nbr, @enterprise_id, @practice_id, @person_id, @enc_timestamp, 'N', @provider_id, @location_id)",
                    new SmartParam("@enc_id", encId), new SmartParam("@enc_nbr", nbr), new SmartParam("@enterprise_id", values.EnterpriseId),
                    new SmartParam("@practice_id", values.PracticeId), new SmartParam("@person_id", new Guid(values.PersonId)),
                    new SmartParam("@enc_timestamp", values.EncDate), new SmartParam("@provider_id", values.ProviderId ?? string.Empty),
                    new SmartParam("@location_id", string.IsNullOrEmpty(values.LocationId) ? (object)DBNull.Value : values.LocationId));
                values.sEncID = encId.ToString().ToUpper();
                values.sEncNbr = nbr.ToString();
            }
            return true;
        }
    }
}
