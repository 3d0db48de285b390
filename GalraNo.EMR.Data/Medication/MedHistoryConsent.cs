using System;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data.Medication
{
    /// <summary>
    /// The statuses a patient's consent to the medication history request can have, and the texts the
    /// consent screen lists them by (index = enum value).
    /// </summary>
    public class ConsentStatus
    {
        /// <summary>
        /// Only CONSENT_NOT_REQUESTED is named by the callers; no source gives the other statuses or
        /// their numbers: granted and denied are given here, numbered in list order.
        /// </summary>
        public enum eConsentStatus
        {
            CONSENT_NOT_REQUESTED = 0,
            CONSENT_GRANTED = 1,
            CONSENT_DENIED = 2
        }

        private static readonly string[] s_StatusStrings = { "Not Requested", "Granted", "Denied" };

        public eConsentStatus CurrentStatus { get; set; }

        /// <summary>The status texts in enum order (the consent screen's status list).</summary>
        public object[] StatusStringList
        {
            get { return (object[])s_StatusStrings.Clone(); }
        }

        public bool IsConsentGranted
        {
            get { return CurrentStatus == eConsentStatus.CONSENT_GRANTED; }
        }

        public static string GetStatusString(eConsentStatus status)
        {
            int index = (int)status;
            return (index >= 0 && index < s_StatusStrings.Length) ? s_StatusStrings[index] : status.ToString();
        }
    }

    /// <summary>
    /// One entry of a patient's medication history consent (med_history_consent). Each save adds an
    /// entry; the newest entry is the current consent.
    /// </summary>
    public class MedHistoryConsent
    {
        public Guid ConsentID { get; set; }
        public string EnterpriseID { get; set; }
        public string PracticeID { get; set; }
        public string PersonID { get; set; }
        public ConsentStatus.eConsentStatus Status { get; set; }
        public string Memo { get; set; }
        /// <summary>DateTime.MinValue = no expiry.</summary>
        public DateTime Expiry { get; set; }
        public int CreatedBy { get; set; }
        public DateTime CreatedWhen { get; set; }
        public int ModifiedBy { get; set; }

        /// <summary>Status and expiry in one line (the history list's title).</summary>
        public string Summary
        {
            get
            {
                if (Expiry > DateTime.MinValue)
                    return string.Format("{0}, expires {1}", this, Expiry.ToShortDateString());
                return ToString();
            }
        }

        /// <summary>Makes this a new entry of the given status (saved as a new row).</summary>
        public void Reset(ConsentStatus.eConsentStatus status)
        {
            ConsentID = Guid.Empty;
            Status = status;
            CreatedWhen = DateTime.Now;
        }

        /// <summary>Adds this entry to the patient's consent history.</summary>
        public void Save()
        {
            if (ConsentID == Guid.Empty)
                ConsentID = Guid.NewGuid();
            if (CreatedWhen == DateTime.MinValue)
                CreatedWhen = DateTime.Now;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                client.ExecuteNonQuery("INSERT INTO med_history_consent (consent_id, enterprise_id, practice_id, person_id, status, memo, expiry_date, "
                    + "created_by, create_timestamp, modified_by, modify_timestamp) VALUES (@consent_id, @enterprise_id, @practice_id, @person_id, "
                    + "@status, @memo, @expiry_date, @created_by, @create_timestamp, @modified_by, CURRENT_TIMESTAMP)",
                    new SmartParam("@consent_id", ConsentID), new SmartParam("@enterprise_id", EnterpriseID),
                    new SmartParam("@practice_id", PracticeID), new SmartParam("@person_id", new Guid(PersonID)),
                    new SmartParam("@status", (int)Status), new SmartParam("@memo", Memo ?? string.Empty),
                    new SmartParam("@expiry_date", Expiry > DateTime.MinValue ? (object)Expiry : DBNull.Value),
                    new SmartParam("@created_by", CreatedBy), new SmartParam("@create_timestamp", CreatedWhen),
                    new SmartParam("@modified_by", ModifiedBy));
            }
        }

        public override string ToString()
        {
            return ConsentStatus.GetStatusString(Status);
        }
    }

    /// <summary>Reads a patient's medication history consent entries.</summary>
    public class MedHistoryConsentLoader
    {
        /// <summary>The patient's entries in the practice, newest first.</summary>
        public List<MedHistoryConsent> GetAllListByPersonID(string personId, string enterpriseId, string practiceId)
        {
            List<MedHistoryConsent> list = new List<MedHistoryConsent>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT consent_id, status, memo, expiry_date, created_by, create_timestamp, modified_by "
                + "FROM med_history_consent WHERE person_id = @person_id AND enterprise_id = @enterprise_id AND practice_id = @practice_id "
                + "ORDER BY create_timestamp DESC", client,
                new SmartParam("@person_id", new Guid(personId)), new SmartParam("@enterprise_id", enterpriseId),
                new SmartParam("@practice_id", practiceId)))
            {
                for (int i = 0; i < table.Count; i++)
                {
                    SmartRow row = table[i];
                    list.Add(new MedHistoryConsent
                    {
                        ConsentID = row["consent_id"].GetSysGuid(),
                        EnterpriseID = enterpriseId,
                        PracticeID = practiceId,
                        PersonID = personId,
                        Status = (ConsentStatus.eConsentStatus)row["status"].GetInt32Safe(),
                        Memo = row["memo"].GetString(),
                        Expiry = row["expiry_date"].IsNull ? DateTime.MinValue : row["expiry_date"].GetDateTime(),
                        CreatedBy = row["created_by"].GetInt32Safe(),
                        CreatedWhen = row["create_timestamp"].GetDateTime(),
                        ModifiedBy = row["modified_by"].GetInt32Safe()
                    });
                }
            }
            return list;
        }
    }
}
