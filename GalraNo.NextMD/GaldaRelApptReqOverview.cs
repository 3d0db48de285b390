using System;

namespace GalraNo.GaldaRel.Appointments
{
    /// <summary>One line of the appointment request overview: an online identity and how many requests of a status it has.</summary>
    [Serializable]
    public class GaldaRelApptReqOverview
    {
        public string OnlineIdId { get; set; }
        public string OnlineIdName { get; set; }
        public AppointmentStatuses Status { get; set; }
        public int Count { get; set; }
    }
}
