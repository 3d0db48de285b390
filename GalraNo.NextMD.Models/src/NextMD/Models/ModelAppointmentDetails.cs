/*
 * Loads one appointment and fills an appointment-details presenter with it. The constructor does
 * all of this: it sets the date, location, people, messages and request history, picks the single
 * cancel reason, and sets the cancel, past and cancelled states. Delete and cancel requests from
 * the presenter each create a new AppointmentManager and return its result. The practice id passed
 * in is kept for looking up cancel reasons and for cancelling.
 */
using System;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Managers;

namespace GalraNo.NextMD.Models
{
    public class ModelAppointmentDetails : DataModelBase
    {
        private IAppopintmentDetails m_DetailsPresenter;
        private EPMAppointment m_Appointment;

        /// <summary>
        /// Practice id from the constructor, reused by the cancel handler.
        /// </summary>
        private string m_practiceId;

        public ModelAppointmentDetails(IAppopintmentDetails presenter, 
                                        string appointmentId, 
                                        string nxPracitceId,
                                        ISession session, 
                                        IConfigurationProvider configurationProvider,
                                        ISessionProvider sessionState)
                                        : base(session,configurationProvider,sessionState)

        {
            m_practiceId = nxPracitceId;
            m_DetailsPresenter = presenter;

            m_DetailsPresenter.OnAppointmentCanceled += 
                new EventCancelSingleAppointment(m_DetailsPresenter_OnAppointmentCanceled);

            m_DetailsPresenter.OnAppointmentDeleted +=
                new EventSingleAppointmentAction(m_DetailsPresenter_OnAppointmentDeleted);

            AppointmentManager mgr = new AppointmentManager(Session,ConfigurationProvider,SessionState);
            // The lookup result must be non-null with AppointmentDate and LocationData set, or the
            // property reads below throw.
            m_Appointment = mgr.GetAppointmentById(appointmentId, nxPracitceId);

            m_DetailsPresenter.AppointmentDate = m_Appointment.AppointmentDate.Value.ToShortDateString() + 
                                                 " " +
                                                 m_Appointment.AppointmentDate.Value.ToShortTimeString();           

            m_DetailsPresenter.Location =  m_Appointment.LocationData.Name;

            // Address line breaks become HTML breaks. For "1 Main St\r\nTown" the first Replace
            // gives "1 Main St\r<br />Town" and the second removes the "\r", leaving "1 Main St<br
            // />Town".
            m_DetailsPresenter.LocationAddress = m_Appointment.LocationData.Address.GetPrintable()
                                                                .Replace("\n", "<br />")
                                                                .Replace("\r", string.Empty);

            m_DetailsPresenter.LocationPhone =  UtilityFunctions.FormatPhoneNumber(m_Appointment.LocationData.Phone);

            m_DetailsPresenter.ProviderName = m_Appointment.ProviderName;
            m_DetailsPresenter.PatientName = m_Appointment.PatientName;
            m_DetailsPresenter.MessageFromPractice = m_Appointment.MessageFromPractice;

            // The practice message section is hidden when the message is null or empty.
            m_DetailsPresenter.HideAppointmentMessage = string.IsNullOrEmpty(m_Appointment.MessageFromPractice);

            m_DetailsPresenter.EventDescription = m_Appointment.EventDesc;

            bool isInStatusHistory;
            // The history text and the flag come from one call. The history section is hidden when
            // the appointment is not in the status history.
            string RequestHistory = mgr.GetAppointmentRequestHistory(appointmentId, out isInStatusHistory);
            m_DetailsPresenter.HideRequestHistory = !isInStatusHistory;

            m_DetailsPresenter.RequestHistory = RequestHistory;

            ApptCancelReason[] cancelReasons = mgr.GetPracticeCancelReasons(m_practiceId);

            // The single reason is set only when exactly one exists. With zero or several reasons
            // it is left unset.
            if (cancelReasons.Length == 1)
                m_DetailsPresenter.SingleCancelReasonId = cancelReasons[0].Id;

            // disable cancel if appointment is canceled or in the past
            if (m_Appointment.Canceled || 
                 (m_Appointment.Status ?? string.Empty).ToUpper().CompareTo("CANCELLED") == 0 ||
                 m_Appointment.AppointmentDate < DateTime.Now)
                m_DetailsPresenter.DisableCancel();

            // Past means earlier than the local DateTime.Now. The same test is one of the three
            // conditions above that disable cancelling.
            if (m_Appointment.AppointmentDate < DateTime.Now)
                m_DetailsPresenter.PastAppointment = true;
            else
                m_DetailsPresenter.PastAppointment = false;

            // A non-empty Status alone decides the cancelled state, and the Canceled flag is then
            // ignored. With Canceled true and Status "BOOKED", "BOOKED" does not equal
            // "CANCELLED", so isCanceled is false, yet cancel is still disabled above because that
            // test ORs both.
            bool isCanceled = false;
            if (string.IsNullOrEmpty(m_Appointment.Status))
            {
                if (m_Appointment.Canceled) {
                    isCanceled = true;
                }
            }
            else {
                if (m_Appointment.Status.ToUpper().CompareTo("CANCELLED") == 0) {
                    isCanceled = true;
                }
            }
                
            m_DetailsPresenter.Canceled = isCanceled;

        }

        /// <summary>
        /// Returns the manager's success flag to the presenter unchanged.
        /// </summary>
        private bool m_DetailsPresenter_OnAppointmentDeleted(string appointmentId)
        {
            AppointmentManager mgr = new AppointmentManager(Session,ConfigurationProvider,SessionState);
            return mgr.DeleteAppointment(appointmentId);
        }

       

        /// <summary>
        /// Combines the view's appointment and reason ids with the practice id stored at
        /// construction.
        /// </summary>
        private bool m_DetailsPresenter_OnAppointmentCanceled(string appointmentId, string reasonId)
        {
            AppointmentManager mgr = new AppointmentManager(Session,ConfigurationProvider,SessionState);
            return mgr.CancelAppointment(appointmentId, reasonId, m_practiceId);
            
        }
    }
}
