/*
 * Backs an account patient-settings page. On the first request it asks
 * AccountPatientSettingManager for the account's optional statement settings. When there are none
 * it makes the presenter redirect; otherwise it hands over the settings and a name/id table of
 * practices whose paperless options are disabled. UpdateDB later writes back whatever settings the
 * presenter holds, through a new manager, and only when the page was reported valid.
 */
using System;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Managers;

namespace GalraNo.GaldaRel.Models
{
    public partial class ModelAccountPatientSetting : DataModelBase
    {
        private IAcctPatientSettingPresenter m_Presenter;
        private string m_PersonId;

        public ModelAccountPatientSetting(IAcctPatientSettingPresenter presenter, bool IsPostBack, string accountId, bool showNewItemsOnly, ISession session, IConfigurationProvider configurationProvider, ISessionProvider sessionState)
            : base(session, configurationProvider, sessionState)
        {
            m_Presenter = presenter;
            m_PersonId = this.Session.CurrentUserId;

            m_Presenter.OnSubmitButtonClicked += new EventOnSubmitButtonClicked(m_Presenter_OnSubmitButtonClicked);

            // On postback nothing is fetched, so the presenter's PatientSettings and
            // DisabledPractices are not touched by this constructor.
            if (!IsPostBack)
            {
                AccountPatientSettingManager _AccountPatientSettingManager = new AccountPatientSettingManager(this.Session, this.ConfigurationProvider, this.SessionState);
                // fetch the patient settings / available for this person for this account....(account information is stored in account pat set table)
                IAccountPatientSetting[] settings = _AccountPatientSettingManager.FetchOptionalAccountStmtSettings(accountId, showNewItemsOnly);
                // A null result and an empty result are handled the same way: the presenter
                // redirects, and the disabled-practice lookup is skipped.
                if (settings == null || settings.Length == 0)
                {
                    m_Presenter.Redirect();
                }
                else
                {
                    m_Presenter.PatientSettings = settings;

                    NGWebNameValuePair[] disabledPractices = _AccountPatientSettingManager.FetchPracticeNamesDisabledPaperlessOptions(accountId);
                    // Row i holds the practice name in column 0 and its id in column 1. For
                    // example, two disabled practices give a 2x2 array, and none gives a 0x2
                    // array.
                    String[,] arrPractices = new string[disabledPractices.Length, 2];
                    for (int i = 0; i < disabledPractices.Length; i++)
                    {
                        arrPractices[i, 0] = disabledPractices[i].Name;
                        arrPractices[i, 1] = disabledPractices[i].Id;
                    }
                    m_Presenter.DisabledPractices = arrPractices;
                }
            }

            SetupView(IsPostBack);
        }


        private void SetupView(bool IsPostBack)
        {
        }

        public void UpdateDB(bool isPageValid)
        {
            // An invalid page skips the save without any message. The settings saved are the
            // presenter's current PatientSettings, not the ones loaded in the constructor.
            if (isPageValid)
            {
                // save the information to the database
                AccountPatientSettingManager _AccountPatientSettingManager = new AccountPatientSettingManager(this.Session, this.ConfigurationProvider, this.SessionState);
                _AccountPatientSettingManager.Save(m_Presenter.PatientSettings);
            }
        }
    }
} // end namespace
