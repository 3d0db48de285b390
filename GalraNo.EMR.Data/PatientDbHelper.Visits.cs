using System;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data
{
    /// <summary>The patient's last visit (patient_encounter) and next appointment (appointments) in the practice.</summary>
    public partial class PatientDbHelper
    {
        /// <summary>The date of the patient's latest encounter in the practice; DateTime.MinValue when there is none.</summary>
        public DateTime GetLastVisitDate(string personId, string practiceId)
        {
            return Date("SELECT MAX(enc_timestamp) AS d FROM patient_encounter WHERE person_id = @person_id AND practice_id = @practice_id "
                + "AND enc_timestamp <= CURRENT_TIMESTAMP", personId, practiceId);
        }

        /// <summary>The date of the patient's next appointment in the practice; DateTime.MinValue when there is none.</summary>
        public DateTime GetNextAppointmentDate(string personId, string practiceId)
        {
            // appt_date is the day as yyyymmdd text.
            return Date("SELECT MIN(appt_date) AS d FROM appointments WHERE person_id = @person_id AND practice_id = @practice_id "
                + "AND appt_date > CONVERT(varchar(8), GETDATE(), 112) AND COALESCE(delete_ind, 'N') = 'N'", personId, practiceId);
        }

        private static DateTime Date(string sql, string personId, string practiceId)
        {
            Guid person;
            if (!Guid.TryParse(personId, out person))
                return DateTime.MinValue;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable(sql, client, new SmartParam("@person_id", person), new SmartParam("@practice_id", practiceId)))
            {
                if (table.Count == 0 || table[0]["d"].IsNull)
                    return DateTime.MinValue;
                object d = table[0]["d"].GetValue();
                return d is string ? DateTime.ParseExact((string)d, "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture) : table[0]["d"].GetDateTime();
            }
        }
    }
}
