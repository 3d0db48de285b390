/*
 * Supplies appointment cancellation reasons for the presenter's practice and cancels appointments
 * through an AppointmentManager. The provider-based constructor loads reasons with
 * GetPracticeCancelReasons and gives the presenter a two-argument cancel callback. The
 * session-globals constructor loads GetPracticeCancelReasonsAll and sets no callback, so
 * cancelling goes through the public overload that also passes an EMR user id. Every practice id
 * is read from the presenter through Presenter, which throws when no presenter is set.
 */
using System;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Managers;

namespace GalraNo.NextMD.Models
{
    public class ModelApptCancelReasons : DataModelBase
    {
        private ICancelationReasons m_presenter;
        private AppointmentManager m_appManager;

        public ModelApptCancelReasons(ICancelationReasons presenter, ISession session,
                                                        IConfigurationProvider configurationProvider,
                                                        ISessionProvider sessionState)
        {
            m_presenter = presenter;
            m_appManager = new AppointmentManager(session, configurationProvider, sessionState);

            Presenter.ReasonsList = m_appManager.GetPracticeCancelReasons(Presenter.NXPracticeId);
            // The callback is assigned with = rather than +=, which replaces any delegate the
            // presenter held before.
            presenter.OnCancelAppointment = new EventCancelSingleAppointment(CancelAppointment);
        }

        public ModelApptCancelReasons(ICancelationReasons presenter, ref NextMDSessionGlobals session) : base(ref session)
        {
            m_presenter = presenter;
            m_appManager = new AppointmentManager(session);

            Presenter.ReasonsList = m_appManager.GetPracticeCancelReasonsAll(Presenter.NXPracticeId);
        }

        private bool CancelAppointment(String appointmentId, String reasonId)
        {
            return m_appManager.CancelAppointment(appointmentId, reasonId, Presenter.NXPracticeId);
        }
        public bool CancelAppointment(String appointmentId, String reasonId, String EMRUserId)
        {
            return m_appManager.CancelAppointment(appointmentId, reasonId, Presenter.NXPracticeId, EMRUserId);

        }

        private ICancelationReasons Presenter
        {
            get
            {
                if (m_presenter == null)
                    throw new NullReferenceException("Presenter is not initialized");

                return m_presenter;
            }
        }


    }       // end class definition
}
