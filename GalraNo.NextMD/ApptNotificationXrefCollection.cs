using System;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Appointments
{
    /// <summary>The templates chosen for one appointment, or for a practice's appointments in the hours from a time.</summary>
    [Serializable]
    public class ApptNotificationXrefCollection : NGWebArrayList<ApptNotificationXref>
    {
        public ApptNotificationXrefCollection()
        { }

        public ApptNotificationXrefCollection(ClientDatabaseConnection cdb, string nxPracticeId, string appointmentId)
            : base(cdb, "SELECT * FROM appt_notification_xref WHERE nx_practice_id = @nx_practice_id AND appointment_id = @appointment_id",
                new SmartParam("@nx_practice_id", nxPracticeId), new SmartParam("@appointment_id", appointmentId))
        { }

        public ApptNotificationXrefCollection(ClientDatabaseConnection cdb, DateTime from, int hours, string nxPracticeId)
            : base(cdb, "SELECT x.* FROM appt_notification_xref x JOIN nx_appointment a ON a.row_id = x.appointment_id " +
                "WHERE x.nx_practice_id = @nx_practice_id AND a.appt_date >= @from AND a.appt_date <= @to",
                new SmartParam("@nx_practice_id", nxPracticeId), new SmartParam("@from", from), new SmartParam("@to", from.AddHours(hours)))
        { }
    }
}
