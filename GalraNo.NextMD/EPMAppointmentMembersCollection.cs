using System;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Appointments
{
    /// <summary>The resources of an appointment.</summary>
    [Serializable]
    public class EPMAppointmentMembersCollection : NGWebArrayList<EPMAppointmentMembers>
    {
        public EPMAppointmentMembersCollection(ClientDatabaseConnection cdb, string appointmentId)
            : base(cdb, "SELECT * FROM appointment_members WHERE appointment_id = @appointment_id", new SmartParam("@appointment_id", appointmentId))
        { }
    }
}
