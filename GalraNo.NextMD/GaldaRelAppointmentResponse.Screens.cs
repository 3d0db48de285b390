using System;

namespace GalraNo.GaldaRel.Appointments
{
    // What the appointment screens read and set on a response besides.
    public partial class GaldaRelAppointmentResponse
    {
        public string NxEnterpriseId { get; set; }
        public string PatientFirstName { get; set; }
        public string PatientLastName { get; set; }
        public AppointmentPriorities RequestedPriority { get; set; }
        public DateTime? ResponseTimestamp { get; set; }
        public string SuggestedOnlineIdName { get; set; }
        /// <summary>The instant medical history form sent with the response, where one is.</summary>
        public int? ImhFormId { get; set; }
    }
}
