/*
 * Contract for a person's appointment list. Selection, deletion, reload and sorting go out as
 * events, and the reload and delete events carry whether past appointments are included.
 * Practices, patients and appointments come in as set-only arrays, while PageSettings is readable
 * and writable.
 */
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Core;

namespace GalraNo.GaldaRel.Models
{
    public delegate void EventOnAppointmentReloadAction(bool includePastAppt);
    public delegate void EventOnSingleAppointmentAction(EPMAppointment appointment);
    public delegate void EventOnMultiAppointmentsAction(EPMAppointment[] appointments, bool includePastAppt);
    public delegate void EventOnSorting(PageSettings settings);
    /// <summary>
    /// A generic callback that receives the object to initialize; InitializePageSettings binds it
    /// to PageSettings.
    /// </summary>
    public delegate void InitializeIt<T>(T objectToInitialize);

    public interface IPersonAppointments : IPresenterMessage
    {
        event EventOnSingleAppointmentAction OnAppointmentSelected;
        event EventOnMultiAppointmentsAction OnAppointmentDeleted;
        event EventOnAppointmentReloadAction OnPastAppointmentSelected;
        event EventOnAppointmentReloadAction OnAppointmentReloaded;
        event EventOnSorting OnSorting;
        NGWebNameValuePair[] Practices { set; }
        NGWebNameValuePair[] Patients { set; }
        EPMAppointment[] AppointmentList { set; }
        PageSettings Settings { get; set; }
        /// <summary>
        /// This is a set-only delegate property rather than an event, so a new assignment replaces
        /// the previous initializer.
        /// </summary>
        InitializeIt<PageSettings> InitializePageSettings { set; }
    }
}
