using System;
using System.Data;
using GalraNo.GaldaRel.Core;

namespace GalraNo.GaldaRel.Appointments
{
    /// <summary>A resource of an appointment (table appointment_members): the physician among them.</summary>
    [Serializable]
    public partial class EPMAppointmentMembers : NGWebRowObject
    {
        public EPMAppointmentMembers()
        { }

        public EPMAppointmentMembers(IDataReader reader)
            : base(reader)
        { }

        public string AppointmentId { get; set; }

        public string PhysicianId { get; set; }
    }
}
