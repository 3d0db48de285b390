/*
 * Exposes the practice and appointment ids for reading, and accepts the cancel reasons and a
 * cancel callback.
 */
using GalraNo.GaldaRel.Contracts;

namespace GalraNo.GaldaRel.Models
{
    public interface ICancelationReasons
    {
        string NXPracticeId { get; }
        string AppointmentID { get; }
        ApptCancelReason[] ReasonsList { set;}
        /// <summary>
        /// This is a delegate property, not an event, so each assignment replaces the earlier
        /// callback instead of adding one.
        /// </summary>
        EventCancelSingleAppointment OnCancelAppointment {  set; }
    }
}
