/*
 * Edits per-practice bulk-enrollment settings in memory and saves them as a batch. The constructor
 * casts one configuration object to the session, configuration and session-provider interfaces,
 * wires the presenter events, fetches the configs for the application and instance, and shows
 * them. The toggle events flip a flag and the template and security-question events set a value,
 * on every config whose NxPracticeId matches the clicked node. Nothing is persisted until the save
 * event passes the whole list to PracticeBulkEnrollConfigData.Save. Selecting a node fetches that
 * practice's template sets.
 */
using System;
using System.Collections.Generic;

using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Core;
namespace GalraNo.NextMD.Models.Models
{
    public class ModelPracticeAutoEnrollConfig  : DataModelBase
    {
        private IPracticeAutoEnrollConfig m_Presenter;
        private PracticeBulkEnrollConfigData m_ConfigData;
        private TemplateSetData m_TemplateData;
        /// <summary>
        /// Working copy that the handlers edit in place and that save writes as a whole.
        /// </summary>
        private List<IAutoEnrollConfig> m_Configs;
        /// <summary>
        /// Replaced each time a node is selected.
        /// </summary>
        private List<ITemplateSet> m_TemplateSets;

        /// <summary>
        /// cfg must implement all three interfaces, or a cast here throws InvalidCastException.
        /// </summary>
        public ModelPracticeAutoEnrollConfig(IPracticeAutoEnrollConfig presenter, object cfg, 
                                            string appName, string instanceName) 
            : base((ISession)cfg, (IConfigurationProvider)cfg,(ISessionProvider)cfg)
        {
            m_Presenter = presenter;

            m_Presenter.OnPracticeConfigNodeSelected += 
                new EventOnPracticeSelected(m_Presenter_OnPracticeConfigNodeSelected);
            
            m_Presenter.OnEnablePracticeClicked += 
                new EventOnEnablePracticeClicked(m_Presenter_OnEnablePracticeClicked);

            m_Presenter.OnForceCredentialClicked += 
                new EventOnForceCredentialChangeClicked(m_Presenter_OnForceCredentialClicked);

            m_Presenter.OnSendEmailNotificationClicked += 
                new EventOnSendEmailNotificationClicked(m_Presenter_OnSendEmailNotificationClicked);

            m_Presenter.OnSecurityQuestionSelected += 
                new EventOnSecurityQuestionSelected(m_Presenter_OnSecurityQuestionSelected);

            m_Presenter.OnTemplateClicked += 
                new EventOnTemplateClicked(m_Presenter_OnTemplateClicked);

            m_Presenter.OnPracticeConfigSaved += 
                new EventOnPracticeConfigSaved(m_Presenter_OnPracticeConfigSaved);

            m_ConfigData = 
                new PracticeBulkEnrollConfigData((ISession)cfg, (IConfigurationProvider)cfg, (ISessionProvider)cfg);

            m_Configs = 
                new List<IAutoEnrollConfig>(m_ConfigData.Fetch(appName, instanceName));

            m_TemplateData = 
                new TemplateSetData((ISession)cfg, (IConfigurationProvider)cfg, (ISessionProvider)cfg);

            m_Presenter.PracticeConfigSettings = m_Configs;
        }

        //-------------------------------------------------
        private void m_Presenter_OnPracticeConfigSaved()
        {
            m_ConfigData.Save(m_Configs);
        }

        //-------------------------------------------------
        private void m_Presenter_OnTemplateClicked(IAutoEnrollConfig node, ITemplateSet[] templatesSelected)
        {
            // Each id is prefixed with a comma and the leading comma is trimmed, so ids 3 and 7
            // give ",3,7" and then "3,7"; no selection gives an empty string. Each element is cast
            // to TemplateSet.
            String TemplateIDList = String.Empty;
            foreach (ITemplateSet set1 in templatesSelected) {
                TemplateSet templateSetData = (TemplateSet)set1;
                // get list of template IDs

                TemplateIDList += String.Concat(",", templateSetData .Id);    
            }

            TemplateIDList = TemplateIDList.TrimStart(',');

            //Always the current practice
            IAutoEnrollConfig[] cfg = FindPracticeConfig(node.NxPracticeId);
            // Every matching config gets the same id list. The node itself is used only for its
            // practice id.
            foreach (IAutoEnrollConfig cfg1 in cfg) {
                AutoEnrollConfig localVal = (AutoEnrollConfig)cfg1;
            // set Template ID list to the practice inM_Configs list 
                localVal.SelectedTemplateIds = TemplateIDList;
            }
        }
 
        //-------------------------------------------------
        private void m_Presenter_OnSecurityQuestionSelected(IAutoEnrollConfig node,
                                                            String securityQuestionId)
        {
            IAutoEnrollConfig[] cfg = FindPracticeConfig(node.NxPracticeId);

            // Convert.ToInt32 throws FormatException on non-numeric text and turns null into 0.
            foreach(AutoEnrollConfig cfgs in cfg)
                 cfgs.SecurityQuestionId = Convert.ToInt32(securityQuestionId);
        }

        //-------------------------------------------------
        private void m_Presenter_OnSendEmailNotificationClicked(IAutoEnrollConfig node)
        {
            IAutoEnrollConfig[] cfg = FindPracticeConfig(node.NxPracticeId);

            // Each config is toggled from its own current value, so two matching configs that
            // differ stay different.
            foreach(AutoEnrollConfig cfgs in cfg)
                 cfgs.SendEmailNotifications = !cfgs.SendEmailNotifications;
        }

        //-------------------------------------------------

        private void m_Presenter_OnForceCredentialClicked(IAutoEnrollConfig node)
        {
            IAutoEnrollConfig[] cfg = FindPracticeConfig(node.NxPracticeId);

            foreach (AutoEnrollConfig cfgs in cfg)
                cfgs.ForceChangeCredentials = !cfgs.ForceChangeCredentials;
        }
        //-------------------------------------------------

        private void m_Presenter_OnEnablePracticeClicked(IAutoEnrollConfig node)
        {
            IAutoEnrollConfig[] cfg = FindPracticeConfig(node.NxPracticeId);

            foreach (AutoEnrollConfig cfgs in cfg)
                cfgs.EnableBulkEnroll = !cfgs.EnableBulkEnroll;
        }

        //-------------------------------------------------
        private void m_Presenter_OnPracticeConfigNodeSelected(IAutoEnrollConfig node)
        {
            // Template sets are fetched fresh on each selection, before the node and the list
            // reach the presenter.
            m_TemplateSets = new List<ITemplateSet>(m_TemplateData.FetchData(node.NxPracticeId));
            
            m_Presenter.CurrentNode = node;
            m_Presenter.AvailableTemplates = m_TemplateSets;
        }

        //---------------------------
        private IAutoEnrollConfig[] FindPracticeConfig(string practiceId)
        {
            // Compares ids with ordinal string equality. When nothing matches it returns an empty
            // array, and the calling handler changes nothing.
            return m_Configs.FindAll(r => r.NxPracticeId == practiceId).ToArray();
        }
    }
}
