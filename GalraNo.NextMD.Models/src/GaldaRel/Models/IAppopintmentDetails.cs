/*
 * Contract for an appointment details view. The cancel and delete events return a bool to the
 * raiser. Set-only properties push in provider, patient, location, date and message text, plus
 * flags for canceled, past and hidden sections. DisableCancel is a call rather than a flag.
 */
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Core;

namespace GalraNo.GaldaRel.Models
{
    /// <summary>
    /// When several handlers are attached to an event of this type, the raiser gets only the last
    /// handler's bool.
    /// </summary>
    public delegate bool EventCancelSingleAppointment(string appointmentId, string reasonId);
    public delegate bool EventSingleAppointmentAction(string appointmentId);

    public interface IAppopintmentDetails
    {
        
        event EventCancelSingleAppointment OnAppointmentCanceled;
        event EventSingleAppointmentAction OnAppointmentDeleted;

        string ProviderName { set; }
        string PatientName { set; }
        string Location { set; }
        string LocationAddress { set; }
        string LocationPhone { set; }
        string AppointmentDate { set; }
        string MessageFromPractice { set; }
        string SingleCancelReasonId { set; }
        void DisableCancel();
        string EventDescription { set; }
        bool Canceled { set; }
        bool PastAppointment { set; }
        string RequestHistory { set; }
        bool HideRequestHistory { set; }
        bool HideAppointmentMessage { set; }
        }
}
