using GalraNo.GaldaRel.Appointments;

namespace GalraNo.GaldaRel.UI
{
    /// <summary>
    /// Answers a patient's appointment request: with ReplyOnly a message alone; otherwise the message goes
    /// with the appointment booked (EPMAppointmentId), which the request is linked to.
    /// </summary>
    internal class frmApptBook : frmApptRespondToPatient
    {
        public frmApptBook()
        {
            Text = "Appointment Response";
            Name = "frmApptBook";
        }

        public bool ReplyOnly { get; set; }

        public string EPMAppointmentId { get; set; }

        protected override void PrepareRequest(GaldaRelAppointmentRequest request)
        {
            if (!ReplyOnly && !string.IsNullOrEmpty(EPMAppointmentId))
                request.EPMAppointmentId = EPMAppointmentId;
        }
    }
}
