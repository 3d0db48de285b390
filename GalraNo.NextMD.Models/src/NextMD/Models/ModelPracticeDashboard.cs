/*
 * Sets up a practice dashboard model. It subscribes to the presenter's view-items,
 * view-appointment and show-more-appointments events, then loads the dashboards for the session's
 * current user through a dashboard manager and hands them to the presenter as an array.
 */
using System.Collections.Generic;
using System.Linq;
using GalraNo.NextMD.Managers;
using GalraNo.Core.ExceptionHandling;
using GalraNo.NextMD.Managers.Serialization;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Managers.EMR;

namespace GalraNo.NextMD.Models
{
    public class ModelPracticeDashboard : DataModelBase
    {
         private IPracticeDashboard m_Presenter;
         private List<PracticeDashBoard> m_PracticeDashboards;

        /// <remarks>
        /// Default constructor
        /// </remarks>
        public ModelPracticeDashboard(IPracticeDashboard presenter, ISession session, IConfigurationProvider configurationProvider, ISessionProvider sessionState)
            : base(session, configurationProvider, sessionState)
        {
             m_Presenter = presenter;
             m_Presenter.OnViewItemsClicked += new EventShowInbox(m_Presenter_OnViewItemsClicked);
             m_Presenter.OnViewAppointmentClicked += new EventShowAppointmentDetails(m_Presenter_OnViewAppointmentClicked);
             m_Presenter.OnShowMoreAppointmentClicked += new EventShowMoreAppointments(m_Presenter_OnShowMoreAppointmentClicked);

            // The manager is built from the session, configuration provider and session state that
            // the base constructor received.
            PracticeDashboardManager practiceDashboardManger = new PracticeDashboardManager(this.Session, this.ConfigurationProvider, this.SessionState);
            // Copied into a list held by the model; the presenter receives a separate array made
            // from that list.
            m_PracticeDashboards = new List<PracticeDashBoard>(practiceDashboardManger.GetPracticeDashboards(session.CurrentUserId));
            m_Presenter.PracticeDashboardList = m_PracticeDashboards.ToArray();
        }

        void m_Presenter_OnShowMoreAppointmentClicked()
        {
        }

        void m_Presenter_OnViewAppointmentClicked(string appointmentId)
        {
        }

        void m_Presenter_OnViewItemsClicked()
        {
        }
       
   }
}
