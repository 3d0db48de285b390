/*
 * Loads a practice's appointment-notification setup into a presenter and saves edits back. The
 * constructor reads two practice ids from the session, wires the presenter's save event and
 * creates its managers from the same session. It then fetches events, resources, resource items,
 * config items and templates for the presenter. On save, resource items and then config items are
 * stored under the current user before a confirmation is shown.
 */
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Managers;
using System.Linq;

namespace GalraNo.GaldaRel.Models
{
    public class ModelApptNotificationConfig : DataModelBase
    {
        private IPresenterApptNotificationConfig m_Presenter;

        private IApptNotificationConfigManager m_Manager;
        private IApptNotificationResourceManager m_ApptNotificationResourceManager;
        /// <summary>
        /// This instance both fetches and saves the configuration items.
        /// </summary>
        private IApptNotificationConfigManager m_ApptNotificationConfigManager;
        private ICustomNotificationTemplateManager m_CustomTemplateManager;

        private IEPMMastersManager m_EPMMasterManager;

        private string m_NxPracticeId;
        private string m_NXID;

        public ModelApptNotificationConfig(IPresenterApptNotificationConfig presenter, ref GaldaRelSessionGlobals session)
            : base(ref session)
        {
            // The session must be a GaldaRelSessionGlobals with a current practice. Otherwise this
            // throws NullReferenceException.
            this.m_NxPracticeId =  (Session as GaldaRelSessionGlobals).CurrentPractice.PracticeId;
            // Two ids come from CurrentPractice: templates are keyed by Id, while the EPM and
            // notification fetches use PracticeId.
            m_NXID = (Session as GaldaRelSessionGlobals).CurrentPractice.Id;
            this.m_Presenter = presenter;
            m_Presenter.m_EventSavingEventsAndResources += new EventSavingEventsAndResources(m_Presenter_m_EventSavingEventsAndResources);     
            m_Manager = new ApptNotificationConfigManager(session);
          
            m_EPMMasterManager = new EPMMastersManager(session);
            m_ApptNotificationResourceManager = new ApptNotificationResourceManager(session);
            m_ApptNotificationConfigManager = new ApptNotificationConfigManager(session);
            m_CustomTemplateManager = new CustomNotificationTemplateManager(session);
            // Loading comes last because it needs every manager and both practice ids set above.
            LoadTablesToMemory(session);
        }      

        void m_Presenter_m_EventSavingEventsAndResources(System.Collections.Generic.List<ApptNotificationResourceItem> listApptNotificationResourceItem, System.Collections.Generic.List<ApptNotificationConfigItem> listApptNotificationConfigItem)
        {
            // Session.User must be non-null; its id and name are passed to both saves.
            NGWebEntity entity = new NGWebEntity();
            entity.Id = Session.User.Id;
            entity.Name = Session.User.Name; 
            // Resources are saved before configs; if either save throws, the later steps and the
            // success message are skipped.
            m_ApptNotificationResourceManager.Save( listApptNotificationResourceItem,entity);
            m_ApptNotificationConfigManager.Save(listApptNotificationConfigItem, entity);
            m_Presenter.ShowMessage("The changes have been saved successfully.");
        }

        public void LoadTablesToMemory(GaldaRelSessionGlobals session)
        {
            m_Presenter.EPMEvents = m_EPMMasterManager.FetchEPMEvents(m_NxPracticeId);
            m_Presenter.EPMResources = m_EPMMasterManager.FetchEMPResourcesByPractice(m_NxPracticeId);
            // Reads PracticeId from the argument session rather than m_NxPracticeId; ToList hands
            // the presenter a List.
            m_Presenter.ApptNotificationResourceItem = m_ApptNotificationResourceManager.FetchByPracticeID(session.CurrentPractice.PracticeId).ToList();
            m_Presenter.ListApptNotificationConfigItem = m_ApptNotificationConfigManager.FetchbyPracticeID(session.CurrentPractice.PracticeId).ToList();
            
            //load template
            m_Presenter.TemplateList = m_CustomTemplateManager.FetchNotificationByPracticeId(m_NXID);
                
        }

        /// <summary>
        /// Sets fixed captions and empties the three template text fields.
        /// </summary>
        private void SetupView()
        {
            m_Presenter.LabelEventType = "Event Types";
            m_Presenter.LabelResource = "Resources and Resource Classes";
            m_Presenter.LabelNotificationTemplate = "E-mail Templates";
            m_Presenter.LabelNotificationTemplateHtml = "HTML";
            m_Presenter.LabelNotificationTemplatePlaintext = "Plain Text";
            m_Presenter.LabelNotificationTemplateTextMsg = "Text Message";
            m_Presenter.TextNotificationTemplateHtml = string.Empty;
            m_Presenter.TextNotificationTemplatePlaintext = string.Empty;
            m_Presenter.TextNotificationTemplateTextMsg = string.Empty;
            
        }
    }
}
