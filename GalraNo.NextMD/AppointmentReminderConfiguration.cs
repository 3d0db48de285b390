using System;
using System.Data;
using GalraNo.GaldaRel.Core;

namespace GalraNo.GaldaRel.Appointments
{
    /// <summary>
    /// A practice's appointment reminder setting (table practice_as): the practice (Id), whether it
    /// sends reminders (IsSelected) and how many hours ahead.
    /// </summary>
    [Serializable]
    public class AppointmentReminderConfiguration : NGWebRowObject
    {
        public AppointmentReminderConfiguration()
        { }

        public AppointmentReminderConfiguration(IDataReader reader)
            : base(reader)
        { }

        /// <summary>Hours ahead of an appointment that its reminder goes out.</summary>
        public int ReminderInterval { get; set; }
    }
}
