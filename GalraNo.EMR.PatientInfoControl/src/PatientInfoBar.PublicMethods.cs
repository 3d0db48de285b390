/*
 * Public operations of the patient info bar control: applying a color scheme, blanking and
 * repopulating its labels, saving and restoring whether it is visible and minimized, switching
 * between compact and full layouts, and a set of static text-formatting helpers. RefreshDisplays
 * is the central path. It decides between a full and a partial refresh from the set of changed
 * table names, reloads settings when asked to or when the practice changed, and fetches the person
 * record. It then queries each clinical data category in a first pass and pushes the results into
 * the UI in a second pass. State is shared through fields such as m_settings, m_personData, the
 * template field data and the permission flags, which Clear resets and RefreshDisplays refills.
 * The enabled flag, template names and popup names all come from m_settings, so settings must be
 * loaded before a refresh can use them.
 */
using Infragistics.Win;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinToolbars;
using GalraNo.Controls;
using GalraNo.Core.Logging;
using GalraNo.EMR.BusinessLogic;
using GalraNo.EMR.Cache;
using GalraNo.EMR.Contracts;
using GalraNo.EMR.Data;
using GalraNo.Epm.Components.Alerts.Session;
using GalraNo.Epm.Components.App;
using GalraNo.Exchange.Client;
using GalraNo.NextMD.UI;
using GalraNo.Shared.EncounterPayer;
using GalraNo.Util;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Linq.Expressions;
using System.Reflection;
using System.Windows.Forms;

namespace GalraNo.EMR.PatientInfoControl
{
	public partial class PatientInfoBar : UserControl
	{
        #region Public Methods

        /// <summary>
        /// Each argument is a packed ARGB integer passed to Color.FromArgb(int), so the alpha
        /// channel sits in the top byte. For example, 0x336699 has zero alpha and yields a fully
        /// transparent color. Only an opaque value such as unchecked((int)0xFF336699) paints solid.
        /// </summary>
        public void SetColors(int menuColor, int separatorColor, int hoverOutlineColor, int hoverFillColor)
        {
            MenuColor = Color.FromArgb(menuColor);
            SeparatorColor = Color.FromArgb(separatorColor);
            HoverOutlineColor = Color.FromArgb(hoverOutlineColor);
            HoverFillColor = Color.FromArgb(hoverFillColor);

            BackColor = MenuColor;
            pnlContactInfo.BackColor = MenuColor;
            pnlTopMid.BackColor = MenuColor;
            pnlDemographics.BackColor = MenuColor;
            pnlTemplateInfo.BackColor = MenuColor;
            pnlEncounterInfo.BackColor = MenuColor;
            pnlVerticalLine1.BackColor = SeparatorColor;
            pnlVerticalLine2.BackColor = SeparatorColor;
            pnlVerticalLine3.BackColor = SeparatorColor;
            pnlVertTemplate1.BackColor = SeparatorColor;
            pnlVertTemplate2.BackColor = SeparatorColor;
            pnlVertTemplate3.BackColor = SeparatorColor;
            pnlVertTemplate4.BackColor = SeparatorColor;
            pnlVertTemplate5.BackColor = SeparatorColor;
            pnlVertTemplate6.BackColor = SeparatorColor;
            pnlVertTemplate7.BackColor = SeparatorColor;

            // Set bottom button outlines color
            btnEmail.FlatAppearance.BorderColor = SeparatorColor;
            btnPhone.FlatAppearance.BorderColor = SeparatorColor;
            btnTasking.FlatAppearance.BorderColor = SeparatorColor;
            btnTracker.FlatAppearance.BorderColor = SeparatorColor;

            // Set bottom dropdown button default and hover colors
            Color normalColor = ControlPaint.Dark(SeparatorColor, 0.1f);
            // The dropdown buttons draw a From/To gradient; setting both ends to the same darkened
            // separator color makes them flat. The normal and hover colors are kept in fields
            // rather than locals so they outlive this call.
            m_dropDownBackColorNormalFrom = normalColor;
            m_dropDownBackColorNormalTo = normalColor;
            m_dropDownBackColorHover = ControlPaint.Light(normalColor);
            btnAllergies.BackColorFrom = m_dropDownBackColorNormalFrom;
            btnAllergies.BackColorTo = m_dropDownBackColorNormalTo;
            btnProblems.BackColorFrom = m_dropDownBackColorNormalFrom;
            btnProblems.BackColorTo = m_dropDownBackColorNormalTo;
            btnDiagnoses.BackColorFrom = m_dropDownBackColorNormalFrom;
            btnDiagnoses.BackColorTo = m_dropDownBackColorNormalTo;
            btnMedications.BackColorFrom = m_dropDownBackColorNormalFrom;
            btnMedications.BackColorTo = m_dropDownBackColorNormalTo;
            btnDataNotification.BackColorFrom = m_dropDownBackColorNormalFrom;
            btnDataNotification.BackColorTo = m_dropDownBackColorNormalTo;
        }

		/// <summary>
		/// Blanks every patient label and badge, drops the cached person record and encounter ids,
		/// shows the no-patient image and sets m_displayflaggedalerts back to true. The referring
		/// and rendering provider labels are not touched here; ClearEncounterProviders handles
		/// those.
		/// </summary>
		public void Clear()
		{
			lblPatientName.Text = string.Empty;
			lblGender.Text = string.Empty;
			lblPatientDOB.Text = string.Empty;
			lblWeight.Text = string.Empty;
			lblPrimaryContact.Text = string.Empty;
			lblAddressStreet.Text = string.Empty;
			lblAddressCityStateZip.Text = string.Empty;
			lblMRN.Text = string.Empty;
			lblInsurance.Text = string.Empty;
			lblNickname.Text = string.Empty;
			lblParent.Text = string.Empty;
			lblPreferredLanguage.Text = string.Empty;
			lblNextMD.Text = string.Empty;
			lblEnterpriseChart.Text = string.Empty;
			btnAllergies.BadgeText = string.Empty;
			btnProblems.BadgeText = string.Empty;
			btnDiagnoses.BadgeText = string.Empty;
			btnMedications.BadgeText = string.Empty;
			lblTempField1.Text = string.Empty;
			lblTempField2.Text = string.Empty;
			lblTempField3.Text = string.Empty;
			lblPopupTemplate1.Text = string.Empty;
			lblPopupTemplate2.Text = string.Empty;
			lblPopupTemplate3.Text = string.Empty;
			lblPrimaryCareProvider.Text = string.Empty;
			m_personData = null;
			m_personName = string.Empty;
			EncounterId = string.Empty;
			m_lastEncounterId = string.Empty;
            picPatient.Image = m_imageNoPatient;
            m_displayflaggedalerts = true;
		}

		/// <summary>
		/// PracticeId is assigned before Load so the settings are read for the current practice.
		/// RefreshDisplays later compares this stored id with CurrentEnv.practice_id to detect a
		/// practice switch. Any exception is handed to the exception handler and swallowed, so
		/// m_settings may still hold its earlier values.
		/// </summary>
		public void LoadSettings()
		{
			try
			{
				m_settings.PracticeId = CurrentEnv.practice_id;
				m_settings.Load();

				// The image helper is created only once and then reused across later setting
				// reloads.
				if (m_patientImageHelper == null)
				{
					m_patientImageHelper = new PatientImageHelper();
				}

				if (m_isKBM83Installed)
				{
					m_defaultSpecialty = PatientInfoDataAccess.GetDefaultSpecialty();
				}
			}
			catch (Exception ex)
			{
				Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
			}
		}

        /// <summary>
        /// Both accessors only read flags from the loaded settings, so their values reflect the
        /// most recent successful LoadSettings.
        /// </summary>
        public bool GetShowEPMAlertsIndicator()
        {
            return m_settings.ShowEPMAlerts;
        }
        public bool GetIsAlertsEnabledIndicator()
        {
            return m_settings.IsAlertsEnabled;
        }

		/// <summary>
		/// Resets only the two encounter provider labels; Clear leaves these alone, so callers
		/// switching encounters need this call.
		/// </summary>
		public void ClearEncounterProviders()
		{
			lblReferringProvider.Text = string.Empty;
			lblRenderingProvider.Text = string.Empty;
		}

		/// <param name="reloadSettings">Reload the settings from the database.</param>
		public void RefreshDisplays(bool reloadSettings)
		{
			// An empty set makes the other overload treat the call as a full refresh.
			HashSet<string> tableNames = new HashSet<string>();
			RefreshDisplays(reloadSettings, tableNames);
		}

		/// <param name="reloadSettings">Reload the settings from the database.</param>
		public void RefreshDisplays(bool reloadSettings, HashSet<string> tableNames)
		{
			// A null or empty set means a full refresh. Otherwise only the sections whose table
			// names appear in the set are requeried. For example, {"person"} refetches the person
			// record but skips Clear, the template permission checks and the patient image.
			bool fullRefresh = tableNames == null || tableNames.Count == 0;

			if (fullRefresh)
			{
				// Initialize everything, and get the template information only if it is a full refresh.
				Clear();
			}

			// If the practice or environment changes, reload the settings before querying info.
			if (reloadSettings || m_settings.PracticeId != CurrentEnv.practice_id)
			{
				LoadSettings();
			}

			// If this patient info bar isn't enabled for this practice, we can leave now.
			if (!m_settings.IsEnabled)
			{
				// Returning here skips every query. On a full refresh Clear has already run, so
				// the bar stays blank.
				MessageBox.Show("Patient info bar is not enabled for this practice", "GalraNo");
				return;
			}

			if (fullRefresh)
			{
				try
				{
					// Trailing underscores are trimmed only for the permission checks; for
					// example, "vitals_" becomes "vitals". The untrimmed setting names are still
					// what is matched against tableNames further down.
					string tableName1 = m_settings.TemplateField1TableName;
					if (!string.IsNullOrEmpty(tableName1))
					{
						tableName1 = tableName1.TrimEnd('_');
					}

					string tableName2 = m_settings.TemplateField2TableName;
					if (!string.IsNullOrEmpty(tableName2))
					{
						tableName2 = tableName2.TrimEnd('_');
					}

					string tableName3 = m_settings.TemplateField3TableName;
					if (!string.IsNullOrEmpty(tableName3))
					{
						tableName3 = tableName3.TrimEnd('_');
					}

					m_canViewTemplateField1 = PatientInfoDataAccess.UserHasTemplateViewPermission(tableName1);
					m_canViewTemplateField2 = PatientInfoDataAccess.UserHasTemplateViewPermission(tableName2);
					m_canViewTemplateField3 = PatientInfoDataAccess.UserHasTemplateViewPermission(tableName3);

                    // Security permissions are reloaded only on a full refresh. UpdateShareUI
                    // reads CanViewDataNotification from them later in this same call.
                    SecurityPermissions.RefreshPermissions();
				}
				catch (Exception ex)
				{
					Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
				}
			}

			// The minimized layout keeps the template links row when popups are configured to show
			// or any popup template name is set. The maximized layout also keeps it when patient
			// tracking exists. GetControlWidth reads both flags.
			m_showFullMinimizedView = m_shouldDisplayPopups ||
				(!String.IsNullOrEmpty(m_settings.PopupTemplate1LongName)) ||
				(!String.IsNullOrEmpty(m_settings.PopupTemplate2LongName)) ||
				(!String.IsNullOrEmpty(m_settings.PopupTemplate3LongName));

			m_showFullMaximizedView = m_showFullMinimizedView || m_doesPatientTrackingExist;

			// Get User Preferences
			LoadPreferences();

			try
			{
				// Get PersonData
				if (fullRefresh || tableNames.Contains("person"))
				{
					// On a partial refresh whose set lacks "person", m_personData from the
					// previous refresh is reused as is.
					m_personData = PersonDataHelper.SearchByPersonId(CurrentEnv.person_id);

					if (m_personData == null)
					{
						MessageBox.Show(string.Format("Error while refreshing the patient info bar:\n\nInvalid person id: {0}", CurrentEnv.person_id), "GalraNo");
						// An unknown person id aborts the refresh and leaves m_personData null.
						// Any person-dependent steps in a later partial refresh are then skipped
						// by their null checks.
						return;
					}

					// The audit-formatted name is cached separately from the display name built
					// further down.
					m_personName = m_auditManager.GetPersonName(m_personData.LastName, m_personData.FirstName, m_personData.MiddleName);
				}
			}
			catch (Exception ex)
			{
				Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
				return;
			}

			// Configure/Update the template labels
			UpdateTemplate(fullRefresh, tableNames);

			// HIPAA status needs both the HIPAA flag and the KBM83 flag. Otherwise its labels and
			// the two separators around them are hidden.
			if (m_doesHIPAAExist && m_isKBM83Installed)
			{
                UpdateHIPAAStatus(fullRefresh, tableNames);
			}
			else
			{
				lblHIPAAHeader.Visible = false;
				lblHIPAA.Visible = false;
				pnlVertTemplate3.Visible = false;
				pnlVertTemplate2.Visible = false;
			}

            UpdateObgynDetails(m_personData, fullRefresh, tableNames);

            if (IsAlertsEnabledInternal())
            {
                UpdateAlerts();
            }
            else
            {
                btnAlerts.Visible = false;
            }

			// These checks only ever hide the buttons. ToggleView is what shows them again, under
			// the same feature conditions.
			if (!m_isKBM83Installed || (!m_doesTelephoneCallExist && !m_doesEyeTelephoneCallExist))
			{
				btnPhone.Visible = false;
			}

			if (!m_isKBM83Installed || !m_doesTaskingExist)
			{
				btnTasking.Visible = false;
			}

			if (!m_isKBM83Installed || !m_doesPatientTrackingExist)
			{
				btnTracker.Visible = false;
			}

			if (!m_isKBM83Installed)
			{
				btnEmail.Visible = false;
			}

			if (m_settings.ShowNextMD)
			{
                // NextMD status is fetched only on a full refresh, even when ShowNextMD is set.
                if (fullRefresh)
				{
					UpdateNextMDStatusData();
				}
			}

			if (m_personData != null)
			{
				// PCP
				if (m_personData.PrimaryCareProviderId != null)
				{
					// The PCP label is written only when a provider is found. On a partial refresh
					// there is no Clear, so a previous name can remain.
					ProviderContract provider = ProviderHelper.GetProvider(m_personData.PrimaryCareProviderId.Value);
					if (provider != null)
					{
						lblPrimaryCareProvider.Text = provider.ProviderName;
					}
				}
			}

			// GetDemographics, contact info
			GetDemographicPatientInfo(m_personData, fullRefresh, tableNames);

			// Allergies
			bool refreshAllergies =
				fullRefresh ||
				TablesWereUpdated(() => PatientInfoDataAccess.PatientHasNoUnresolvedAllergies(CurrentEnv.person_id), tableNames);

			// TablesWereUpdated receives a lambda naming a data query together with the changed
			// table set, and its result decides whether that category is requeried. A full refresh
			// short-circuits before the lambda is built.
			bool refreshNoKnownAllergies =
				fullRefresh ||
				TablesWereUpdated(() => PatientInfoDataAccess.GetAllergyData(CurrentEnv.person_id, ref m_otherNoKnownCodes), tableNames);

			// Problems
			bool refreshProblems =
				fullRefresh ||
				TablesWereUpdated(() => PatientInfoDataAccess.GetProblemData(CurrentEnv.person_id), tableNames);

			// Diagnoses
			bool refreshDiagnoses =
				fullRefresh ||
				TablesWereUpdated(() => PatientInfoDataAccess.GetDiagnosisData(CurrentEnv.person_id), tableNames);

			// Medications
			bool refreshMedications =
				fullRefresh ||
				TablesWereUpdated(() => PatientInfoDataAccess.GetMedicationData(CurrentEnv.person_id), tableNames);

			// Data is queried here and the UI is updated only after the template field data has
			// been fetched. When only refreshNoKnownAllergies is true, the first argument passed
			// is true.
			if (refreshAllergies || refreshNoKnownAllergies)
			{
				UpdateAllergyData(!refreshAllergies, refreshNoKnownAllergies);
			}

			if (refreshProblems)
			{
				UpdateProblemData(false, true);
			}

			if (refreshDiagnoses)
			{
				UpdateDiagnosisData(false, true);
			}

			if (refreshMedications)
			{
				UpdateMedicationData(false, true);
			}

			if (m_personData != null)
			{
				// Contact info is recomputed on every refresh that has a person record, not just
				// on a full refresh.
				m_contactInfo = GetContactInfo(m_personData);
			}

			// Matching uses the setting name including any trailing underscores. The set therefore
			// has to carry the name exactly as it is configured.
			if (fullRefresh || tableNames.Contains(m_settings.TemplateField1TableName))
			{
				m_templateFieldData1 = GetTemplateFieldData(m_settings.TemplateField1TableName,
					m_settings.TemplateField1FieldShortName, m_canViewTemplateField1);
			}

			if (fullRefresh || tableNames.Contains(m_settings.TemplateField2TableName))
			{
				m_templateFieldData2 = GetTemplateFieldData(m_settings.TemplateField2TableName,
					m_settings.TemplateField2FieldShortName, m_canViewTemplateField2);
			}

			if (fullRefresh || tableNames.Contains(m_settings.TemplateField3TableName))
			{
				m_templateFieldData3 = GetTemplateFieldData(m_settings.TemplateField3TableName,
					m_settings.TemplateField3FieldShortName, m_canViewTemplateField3);
			}

			// Update allergies data from previous queries
			if (refreshAllergies || refreshNoKnownAllergies)
			{
				// This is the second pass: the allergy UI is drawn from the data gathered above.
				UpdateAllergyUI();
			}

			// Update Problems data from previous queries
			if (refreshProblems)
			{
				UpdateProblemUI();
			}

			// Update Diagnoses data from previous queries
			if (refreshDiagnoses)
			{
				UpdateDiagnosisUI();
			}

			// Update Medications data from previous queries
			if (refreshMedications)
			{
				UpdateMedicationUI();
			}

			// Populate the information control
			if (m_personData != null)
			{
				// The same name is built twice, differing only in the boolean argument: the
				// shorter form goes on the label and the other form goes in the tooltip.
				lblPatientName.Text = Misc.BuildFullPersonName(m_personData.LastName, m_personData.FirstName, m_personData.MiddleName,
						m_personData.Suffix, m_personData.Prefix, false, CurrentEnv.bSuffixPrefixEnabled);
				m_patientNameTooltip.SetToolTip(lblPatientName, Misc.BuildFullPersonName(m_personData.LastName, m_personData.FirstName, m_personData.MiddleName,
					m_personData.Suffix, m_personData.Prefix, true, CurrentEnv.bSuffixPrefixEnabled));

				lblGender.Text = GetDisplaySex(m_personData);
				// The gender label is placed just right of the name. For example, a name at X=10
				// with width 150 puts the gender at X=158, overlapping by 2 pixels.
				lblGender.Location = new Point(lblPatientName.Location.X + lblPatientName.Width - 2, lblGender.Location.Y);
				m_genderTooltip.SetToolTip(lblGender, GetSexDropDownText(m_personData));

				lblPatientDOB.Text = GetDisplayDOB(m_personData);
				lblAddressStreet.Text = GetDisplayStreetAddress(m_personData);
				lblAddressCityStateZip.Text = GetDisplayCityStateZip(m_personData);
                lblPrimaryContact.Text = this.GetPrimaryContact();
			}

			// The weight's table key comes from a universal preference and is trimmed. Weight is
			// refreshed when that key appears among the changed tables.
			string key = PreferenceHelper.GetUniversalPreference<string>(string.Empty, UniversalPreferenceKey.OutcomesWeightCode).Trim();

			if (fullRefresh || tableNames.Contains(key))
			{
				lblWeight.Text = GetDisplayWeight();
				// The weight header is hidden whenever there is no weight text to show.
				lblWeightHeader.Visible = !String.IsNullOrEmpty(lblWeight.Text);
			}

			if (fullRefresh || tableNames.Contains(m_settings.TemplateField1TableName))
			{
				// The header label is configured first, then the value is shown using the data
				// fetched earlier in this call.
				UpdateTemplateFieldLabel(lblTempField1Header, lblTempField1, m_settings.TemplateField1TableName, m_settings.TemplateField1FieldLongName,
					m_settings.TemplateField1FieldShortName, m_canViewTemplateField1);

				UpdateTemplateFieldDataUI(lblTempField1Header, lblTempField1, m_templateFieldData1, m_canViewTemplateField1);
			}

			if (fullRefresh || tableNames.Contains(m_settings.TemplateField2TableName))
			{
				UpdateTemplateFieldLabel(lblTempField2Header, lblTempField2, m_settings.TemplateField2TableName, m_settings.TemplateField2FieldLongName,
					m_settings.TemplateField2FieldShortName, m_canViewTemplateField2);

				UpdateTemplateFieldDataUI(lblTempField2Header, lblTempField2, m_templateFieldData2, m_canViewTemplateField2);
			}

			if (fullRefresh || tableNames.Contains(m_settings.TemplateField3TableName))
			{
				UpdateTemplateFieldLabel(lblTempField3Header, lblTempField3, m_settings.TemplateField3TableName, m_settings.TemplateField3FieldLongName,
					m_settings.TemplateField3FieldShortName, m_canViewTemplateField3);

				UpdateTemplateFieldDataUI(lblTempField3Header, lblTempField3, m_templateFieldData3, m_canViewTemplateField3);
			}

			// Popup template labels are updated on every refresh, whether it is full or partial.
			UpdatePopupTemplateLabel(lblPopupTemplate1, m_settings.PopupTemplate1LongName, m_settings.PopupTemplate1ShortName);
			UpdatePopupTemplateLabel(lblPopupTemplate2, m_settings.PopupTemplate2LongName, m_settings.PopupTemplate2ShortName);
			UpdatePopupTemplateLabel(lblPopupTemplate3, m_settings.PopupTemplate3LongName, m_settings.PopupTemplate3ShortName);

			RepositionTemplateLinks();

			// If we have to expand the demographic labels to fit, figure out by how much
			int extraWidth = 0;
			// lblMRNHeader's size is the marker for whether the three demographic rows are
			// currently widened. Comparing it with the default size keeps repeated refreshes from
			// shifting the labels twice.
			if (lblMRNHeader.Visible &&
				lblInsuranceHeader.Visible &&
				lblNicknameHeader.Visible)
			{
				if (lblMRNHeader.Size == m_sizeDefaultDemographics)
				{
					// With a value of 20, each header shrinks by 20, and each value label grows by
					// 20 and moves 20 pixels left. The negative branch reverses exactly that
					// shift.
					extraWidth = DemographicsMassageValue;
				}
			}
			else
			{
				if (lblMRNHeader.Size != m_sizeDefaultDemographics)
				{
					extraWidth = -1 * DemographicsMassageValue;
				}
			}

			// Resize/relocate the labels
			if (extraWidth != 0)
			{
				lblMRNHeader.Size = new Size(lblMRNHeader.Size.Width - extraWidth, lblMRNHeader.Size.Height);
				lblNicknameHeader.Size = new Size(lblNicknameHeader.Size.Width - extraWidth, lblNicknameHeader.Size.Height);
				lblInsuranceHeader.Size = new Size(lblInsuranceHeader.Size.Width - extraWidth, lblInsuranceHeader.Size.Height);
				lblMRN.Size = new Size(lblMRN.Size.Width + extraWidth, lblMRN.Size.Height);
				lblInsurance.Size = new Size(lblInsurance.Size.Width + extraWidth, lblInsurance.Size.Height);
				lblNickname.Size = new Size(lblNickname.Size.Width + extraWidth, lblNickname.Size.Height);

				lblMRN.Location = new Point(lblMRN.Location.X - extraWidth, lblMRN.Location.Y);
				lblInsurance.Location = new Point(lblInsurance.Location.X - extraWidth, lblInsurance.Location.Y);
				lblNickname.Location = new Point(lblNickname.Location.X - extraWidth, lblNickname.Location.Y);
			}

            // Update the patient image.
			if (fullRefresh && m_personData != null)
			{
				// The patient image and the Share button are updated only on a full refresh that
				// found a person.
				LoadPatientImage(m_personData.ImageId);
                UpdateShareUI();
			}

            this.Refresh();
            // Flagged alerts are shown after the repaint, using the flag that Clear resets.
            DisplayFlaggedAlerts();
		}

        /// <summary>
        /// The Share button is hidden without a config or when the config is disabled. It shows
        /// "(Restricted)" when the user lacks permission and the "ERR" badge when ApiUri or
        /// ExternalSystemId is missing. Only in the remaining case is exchange data fetched.
        /// </summary>
        private void UpdateShareUI()
        {
            // Show the button to launch/exit Share
            if (m_dnButtonConfig == null)
            {
                btnDataNotification.Visible = false;
                return;
            }

            btnDataNotification.Visible = m_dnButtonConfig.Enabled;
            if (!btnDataNotification.Visible)
            {
                return;
            }

            // Update Share button based on user security rights.
            if (!SecurityPermissions.CanViewDataNotification)
            {
                btnDataNotification.Text = "(Restricted)";
                btnDataNotification.Enabled = false;
                return;
            }

            btnDataNotification.Enabled = true;
            btnDataNotification.Text = m_dnButtonConfig.Text;

            if (string.IsNullOrEmpty(m_dnButtonConfig.ApiUri) || !m_dnButtonConfig.ExternalSystemId.HasValue)
            {
                Logger.Error(string.Format(
                    "ERROR: ApiUri or External System Id config setting is not present. ApiUri=[{0}], ExternalSystemId=[{1}]",
                    m_dnButtonConfig.ApiUri, m_dnButtonConfig.ExternalSystemId));
                btnDataNotification.BadgeText = "ERR";
                return;
            }

            try
            {
                // BackgroundWorker.CancelAsync only requests cancellation. The earlier worker may
                // still be running when the new fetch below starts.
                if (m_bwThread != null && m_bwThread.IsBusy)
                {
                    m_bwThread.CancelAsync();
                }

                m_IntrfPractice = PatientInfoDataAccess.GetIntrfPracticeData(
                    CurrentEnv.enterprise_id, CurrentEnv.practice_id,
                    m_dnButtonConfig.ExternalSystemId.Value);

                // Any exception from the lookup or the refresh is logged and shows "ERR" on the
                // button instead of propagating.
                RefreshExchangeData(m_dnButtonConfig);
            }
            catch (Exception ex)
            {
                Logger.Error("Exception getting data from Share " + ex.Message);
                btnDataNotification.BadgeText = "ERR";
            }
        }

		/// <summary>
		/// The preference holds two space-separated flags, visibility then minimized; for example,
		/// "1 0" means visible and not minimized. An empty value or fewer than two words returns
		/// false and changes nothing. Extra words are ignored, and any word other than "1" counts
		/// as false.
		/// </summary>
		public bool LoadState()
		{
			UserPrefString userPref = new UserPrefString(InfoBarStateUserPref, false);
			userPref.Load();

			if (String.IsNullOrEmpty(userPref.Value))
			{
				return false;
			}

			string[] words = userPref.Value.Split(' ');

			if (words.Length < 2)
			{
				return false;
			}

			// Set visibility
			// 1 is the only value we recognize.
			this.IsVisible = words[0] == "1";
			IsMinimized = words[1] == "1";

			return true;
		}

		public void SaveState()
		{
			UserPrefString userPref = new UserPrefString(InfoBarStateUserPref, false);
			// Writes the same "visible minimized" format that LoadState parses.
			userPref.Save((this.IsVisible ? "1" : "0") + " " + (IsMinimized ? "1" : "0"));
		}

		/// <summary>
		/// These setters only record the flag; nothing is redrawn until the flag is next read.
		/// </summary>
		public void EnableAllergies(bool enable)
		{
			m_canModifyAllergies = enable;
		}

		public void EnableDiagnoses(bool enable)
		{
			m_canModifyDiagnoses = enable;
		}

		public void EnableMedications(bool enable)
		{
			m_canModifyMedications = enable;
		}

		/// <summary>
		/// Alert data must be loaded before the status display that depends on it is updated.
		/// </summary>
		public void UpdateAlerts()
		{
			UpdateAlertsData();
			UpdateAlertStatus();
		}

		/// <summary>
		/// Callers supply the no-unresolved flag directly, and the first argument to
		/// UpdateAllergyData is true, unlike the (false, true) used by a full refresh in
		/// RefreshDisplays.
		/// </summary>
		public void UpdateAllergies(bool patientHasNoUnresolvedAllergies, bool updateCount)
		{
			m_patientHasNoUnresolvedAllergies = patientHasNoUnresolvedAllergies;

			UpdateAllergyData(true, updateCount);
			UpdateAllergyUI();
		}

		public void UpdateProblems(bool patientHasNoActiveProblems, bool updateCount)
		{
			m_patientHasNoActiveProblems = patientHasNoActiveProblems;

			UpdateProblemData(true, updateCount);
			UpdateProblemUI();
		}

		public void UpdateDiagnoses(bool patientHasNoActiveDiagnoses, bool updateCount)
		{
			m_patientHasNoActiveDiagnoses = patientHasNoActiveDiagnoses;

			UpdateDiagnosisData(true, updateCount);
			UpdateDiagnosisUI();
		}

		public void UpdateMedications(bool patientHasNoActiveMeds, bool updateCount)
		{
			m_patientHasNoActiveMeds = patientHasNoActiveMeds;

			UpdateMedicationData(true, updateCount);
			UpdateMedicationUI();
		}

		/// <summary>
		/// The payer control is fetched once and then cached. If a query throws, the label is still
		/// rebuilt from whatever m_insurances already holds.
		/// </summary>
		public void UpdateInsurances()
		{
			try
			{
				if (m_encounterPayer == null)
				{
					m_encounterPayer = PatientInfoDataAccess.GetPayerControl(CurrentEnv.person_id);
				}

				m_insurances = PatientInfoDataAccess.GetPatientInsurance(m_encounterPayer, CurrentEnv.person_id);
			}
			catch (Exception ex)
			{
				Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
			}

			lblInsurance.Text = GetDisplayInsurance();
		}

		/// <summary>
		/// Provider ids must be GUID strings; new Guid throws FormatException on any other
		/// non-empty text. A label is blanked when its id is empty or no provider is found. The
		/// parameterless UpdateTemplate runs afterwards.
		/// </summary>
		public void UpdateEncounterData(string encounterId, string renderingProviderId, string referringProviderId)
		{
			EncounterId = encounterId;

			// Rendering
			bool foundRendering = false;
			if (!string.IsNullOrEmpty(renderingProviderId))
			{
				ProviderContract provider = ProviderHelper.GetProvider(new Guid(renderingProviderId));
				if (provider != null)
				{
					lblRenderingProvider.Text = provider.ProviderName;
					foundRendering = true;
				}
			}

			// Referring
			bool foundReferring = false;
			if (!string.IsNullOrEmpty(referringProviderId))
			{
				ProviderContract provider = ProviderHelper.GetProvider(new Guid(referringProviderId));
				if (provider != null)
				{
					lblReferringProvider.Text = provider.ProviderName;
					foundReferring = true;
				}
			}

			// Clear
			if (!foundRendering)
			{
				lblRenderingProvider.Text = string.Empty;
			}

			if (!foundReferring)
			{
				lblReferringProvider.Text = string.Empty;
			}

			UpdateTemplate();
		}

        /// <summary>
        /// Closes the most recently opened dropdown, if any, and forgets it so a second call does
        /// nothing.
        /// </summary>
        public void CloseDropDowns()
        {
            if (m_lastDropDown != null)
            {
                m_lastDropDown.Close();
                m_lastDropDown = null;
            }
        }


        #endregion


        #region Public Static Methods


        /// <summary>
        /// The lambda body must be a method call, as in () =&gt; Foo.Bar(). Any other body makes
        /// the cast throw InvalidCastException.
        /// </summary>
        public static MethodInfo MethodOf(Expression<Action> expression)
        {
            MethodCallExpression caster = (MethodCallExpression)expression.Body;
            return caster.Method;
        }

		/// <summary>
		/// Matching is exact and case-sensitive: "cardiology" maps to Other, while null or an empty
		/// string maps to NotSet.
		/// </summary>
		public static SpecialtyType GetSpecialtyType(string specialty)
		{
			if (specialty == "Ophthalmology")
			{
				return SpecialtyType.Ophthalmology;
			}

			if (specialty == "Cardiology")
			{
				return SpecialtyType.Cardiology;
			}

            if (!string.IsNullOrEmpty(specialty))
            {
                return SpecialtyType.Other;
            }

            return SpecialtyType.NotSet;
		}

		/// <summary>
		/// Shows or hides the detail panels and the feature buttons. A button is shown only when
		/// its feature exists, mirroring the conditions under which RefreshDisplays hides it. In
		/// the small view the template links panel moves directly below pnlTopMid. Subscribers
		/// receive null event args.
		/// </summary>
		public void ToggleView(bool smallView)
		{
			IsMinimized = smallView;
			pnlContactInfo.Visible = !smallView;
			pnlDemographics.Visible = !smallView;
			pnlTemplateInfo.Visible = !smallView;
			pnlEncounterInfo.Visible = !smallView;

			if (m_isKBM83Installed)
			{
				if (m_doesTelephoneCallExist || m_doesEyeTelephoneCallExist)
				{
					btnPhone.Visible = !smallView;
				}
			}

			if (m_isKBM83Installed && m_doesTaskingExist)
			{
				btnTasking.Visible = !smallView;
			}

			if (m_isKBM83Installed && m_doesPatientTrackingExist)
			{
				btnTracker.Visible = !smallView;
			}

			if (m_isKBM83Installed)
			{
				btnEmail.Visible = !smallView;
			}

			if (!smallView)
			{
				pnlTemplateLinks.Location = m_ptDefaultTemplateLinks;
			}
			else
			{
				Point p = new Point(m_ptDefaultTemplateLinks.X, pnlTopMid.Location.Y + pnlTopMid.Height);
				pnlTemplateLinks.Location = p;
			}

			if (ToggleViewEvent != null)
			{
				ToggleViewEvent(this, null);
			}
		}

		/// <returns>Height of the window.</returns>
		public int GetControlWidth()
		{
			if (IsMinimized)
			{
				if (m_showFullMinimizedView)
				{
					return pnlTopMid.Height + pnlTemplateLinks.Height - 4;
				}
				return pnlTopMid.Height - 4;
			}

			if (m_showFullMaximizedView)
			{
				return pnlTopMid.Height + m_bottomPanelHeight;
			}

			return pnlTopMid.Height + pnlContactInfo.Height;
		}

		/// <returns>Working area height of the screen the control is displayed on.</returns>
		public static int GetActiveScreenHeight(UserControl control)
		{
			// When the control's screen rectangle does not intersect the working area of its
			// screen, 600 is returned.
			Screen screen = Screen.FromControl(control);
			Rectangle rect = screen.WorkingArea;
			if (rect.IntersectsWith(control.RectangleToScreen(control.ClientRectangle)))
			{
				return screen.WorkingArea.Height;
			}
			return 600;
		}


        #endregion


        #region Static Display Methods


        /// <summary>
        /// Maps the current environment's enterprise-chart flag to "Yes" or "No".
        /// </summary>
        public static string GetDisplayEnterpriseChart()
        {
            if (!CurrentEnv.bEnterpriseChart)
            {
                return "No";
            }

            return "Yes";
        }

        public static string GetDisplayMRN()
        {
            if (!string.IsNullOrEmpty(CurrentEnv.PatientInfo.med_rec_nbr))
            {
                // Leading zeros are stripped, so "000123" becomes "123", and an all-zero number
                // becomes an empty string.
                return CurrentEnv.PatientInfo.med_rec_nbr.TrimStart('0');
            }
            return string.Empty;
        }

		public static string GetDisplaySex(PersonData personData)
		{
			// The sex code is upper-cased and wrapped in parentheses; for example, "f" becomes
			// "(F)".
			return "(" + personData.Sex.ToUpper() + ")";
		}

		public static string GetSexDropDownText(PersonData personData)
		{
			// Only F, M and O are recognised after upper-casing; any other code shows "Unknown".
			string gender = personData.Sex.ToUpper();
			if (gender == @"F")
				return "Female";
			if (gender == @"M")
				return "Male";
			if (gender == @"O")
				return "Undifferentiated";

			return "Unknown";
		}

		/// <summary>
		/// Expects the date of birth as an 8-character yyyyMMdd string; for example, "19850312"
		/// becomes "03/12/1985" followed by the age or "Deceased" in parentheses. Any other length
		/// returns an empty string. Exceptions, such as from a null date, are handled and also
		/// yield an empty string.
		/// </summary>
		public static string GetDisplayDOB(PersonData personData)
		{
			try
			{
				string dob = personData.DateOfBirth;

				if (dob.Trim().Length != 8)
				{
					return string.Empty;
				}

				// If they are deceased, display "Deceased" instead of the age.
				string age = personData.IsDeceased ? "Deceased" : GetDisplayAge(personData);

				string retVal = dob.Substring(4, 2) + "/" + dob.Substring(6, 2) + "/" + dob.Substring(0, 4);
				if (!string.IsNullOrEmpty(age))
				{
					retVal += " (" + age + ")";
				}

				return retVal;
			}
			catch (Exception ex)
			{
				Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
				return string.Empty;
			}
		}

		#endregion


	}
}
