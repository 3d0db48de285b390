using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Appointments
{
    /// <summary>Appointments of the portal (138 declares the same class in PortalHandlerObjects.cs: partial here).</summary>
    public partial class GaldaRelAppointmentsCollection : List<EPMAppointment>, IDisposable
    {
        /// <summary>The practice's deleted (archived) appointments sent by the user, of the statuses (all where none is given).</summary>
        public static GaldaRelAppointmentsCollection GetDeletedByPracticeAndUser(ClientDatabaseConnection cdb, string nxPracticeId, string userId, AppointmentStatuses[] statuses)
        {
            string list = statuses == null || statuses.Length == 0 ? null : string.Join(",", statuses.Select(s => ((int)s).ToString()));
            GaldaRelAppointmentsCollection result = new GaldaRelAppointmentsCollection();
            using (IDataReader reader = cdb.Query("SELECT row_id, nx_practice_id, person_id, appt_date, description, status FROM nx_appointment " +
                "WHERE nx_practice_id = @nx_practice_id AND created_by = @created_by AND delete_ind = 'Y'" +
                (list == null ? string.Empty : " AND status IN (" + list + ")") + " ORDER BY appt_date", CommandBehavior.Default,
                new SmartParam("@nx_practice_id", nxPracticeId), new SmartParam("@created_by", userId)))
            {
                while (reader.Read())
                {
                    EPMAppointment appt = new EPMAppointment();
                    appt.Id = appt.AppointmentId = reader.GetValue(0).ToString();
                    appt.NxPracticeId = Convert.ToString(reader.GetValue(1));
                    appt.PersonId = Convert.ToString(reader.GetValue(2));
                    appt.AppointmentDate = reader.IsDBNull(3) ? (DateTime?)null : Convert.ToDateTime(reader.GetValue(3));
                    appt.Description = Convert.ToString(reader.GetValue(4));
                    appt.Status = Convert.ToString(reader.GetValue(5));
                    appt.IsDeleted = true;
                    result.Add(appt);
                }
            }
            return result;
        }

        public void Dispose()
        {
            Clear();
        }
    }
}
