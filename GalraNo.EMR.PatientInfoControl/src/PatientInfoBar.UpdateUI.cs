using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Imaging;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using System.Xml;

using GalraNo.Controls;
using GalraNo.EMR.BusinessLogic;
using GalraNo.EMR.Cache;
using GalraNo.EMR.Contracts;
using GalraNo.EMR.Data;
using GalraNo.EMR.Security;
using GalraNo.Epm.Components.Misc;
using GalraNo.Exchange.Client.Request;
using GalraNo.Shared.EncounterPayer;
using GalraNo.Util;

namespace GalraNo.EMR.PatientInfoControl
{
    /// <summary>
    /// Represents a control that displays key data for a patient, and launches a patient's
    /// Continuity of Care Document upon selecting the Xchange button.
    /// </summary>
    public partial class PatientInfoBar : UserControl
    {
        #region Update UI methods

        /// <summary>
        /// Updates the UI to reflect the new allergy data.
        /// </summary>
        private void UpdateAllergyUI()
        {
            // update badge
            btnAllergies.BadgeText = GetDisplayAllergy();

            // set header text
            btnAllergies.Text = GetDisplayAllergyHeader();
            btnAllergies.Invalidate();
        }

        /// <summary>
        /// Loads the problem information for the currently selected patient.
        /// </summary>
        /// <param name="skipActiveProblemsCheck">Whether to skip the check for active problems.</param>
        /// <param name="updateCount">Whether to update the count.</param>
        private void UpdateProblemData(bool skipActiveProblemsCheck, bool updateCount)
        {
            try
            {
                // clear the data list and exit if the user doesn't have permission to diagnoses
                if (!GalraNo.EMR.Security.SecurityPermissions.CanViewDiagnoses)
                {
                    // Without diagnosis permission the "no active problems" flag is reset and the
                    // cached list emptied, so the badge cannot show data left over from a patient
                    // viewed earlier or from another user's session.
                    m_patientHasNoActiveProblems = false;
                    if (m_problemData != null)
                    {
                        m_problemData.Clear();
                    }
                    return;
                }

                // skip the check for active problems when the user pulls up the popup
                if (!skipActiveProblemsCheck)
                {
                    // Passing skip=true keeps the earlier flag; passing updateCount=false keeps
                    // the earlier list. The popup uses both so it can open without querying again.
                    m_patientHasNoActiveProblems = m_snomedManager.GetNoActiveProblemsInPatient();
                }

                // update count when the patient bar is refreshed, but skip when the popup is launched
                if (updateCount)
                {
                    m_problemData = PatientInfoDataAccess.GetProblemData(CurrentEnv.person_id);
                }
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Updates the problem UI.
        /// </summary>
        private void UpdateProblemUI()
        {
            // update badge
            btnProblems.BadgeText = GetDisplayProblems();

            // set header text
            btnProblems.Text = GetDisplayProblemsHeader();
            btnProblems.Invalidate();
        }

        /// <summary>
        /// Loads the diagnosis information for the currently selected patient.
        /// </summary>
        /// <param name="skipActiveDiagnosesCheck">Whether to skip the check for active diagnoses.</param>
        /// <param name="updateCount">Whether to update the count.</param>
        private void UpdateDiagnosisData(bool skipActiveDiagnosesCheck, bool updateCount)
        {
            try
            {
                // clear the data list and exit if the user doesn't have permission to diagnoses
                if (!GalraNo.EMR.Security.SecurityPermissions.CanViewDiagnoses)
                {
                    // This reuses the diagnosis permission, as problems do, and clears the same
                    // kind of leftover state.
                    m_patientHasNoActiveDiagnoses = false;
                    if (m_diagnosisData != null)
                    {
                        m_diagnosisData.Clear();
                    }
                    return;
                }

                // skip the check for active diagnoses when the user pulls up the popup
                if (!skipActiveDiagnosesCheck)
                {
                    m_patientHasNoActiveDiagnoses = m_diagnosisManager.GetNoActiveProblemsInPatient();
                }

                // update count when the patient bar is refreshed, but skip when the popup is launched
                if (updateCount)
                {
                    m_diagnosisData = PatientInfoDataAccess.GetDiagnosisData(CurrentEnv.person_id);
                }
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Updates the diagnosis UI.
        /// </summary>
        private void UpdateDiagnosisUI()
        {
            // update badge
            btnDiagnoses.BadgeText = GetDisplayDiagnosis();

            // set header text
            btnDiagnoses.Text = GetDisplayDiagnosisHeader();
            btnDiagnoses.Invalidate();
        }

        /// <summary>
        /// Loads the medication information for the currently selected patient.
        /// </summary>
        /// <param name="skipActiveMedsCheck">Whether to skip the check for active medications.</param>
        /// <param name="updateCount">Whether to update the count.</param>
        private void UpdateMedicationData(bool skipActiveMedsCheck, bool updateCount)
        {
            try
            {
                // clear the data list and exit if the user doesn't have permission to medications
                if (!GalraNo.EMR.Security.SecurityPermissions.CanViewMedications)
                {
                    // Medications are gated by their own permission, separate from diagnoses.
                    m_patientHasNoActiveMeds = false;
                    if (m_medicationData != null)
                    {
                        m_medicationData.Clear();
                    }
                    return;
                }

                // skip the check for active medications when the user pulls up the popup
                if (!skipActiveMedsCheck)
                {
                    m_patientHasNoActiveMeds = PatientInfoDataAccess.PatientHasNoActiveMedications(CurrentEnv.person_id);
                }

                // update count when the patient bar is refreshed, but skip when the popup is launched
                if (updateCount)
                {
                    m_medicationData = PatientInfoDataAccess.GetMedicationData(CurrentEnv.person_id);
                }
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Updates the medication UI.
        /// </summary>
        private void UpdateMedicationUI()
        {
            // update badge
            btnMedications.BadgeText = GetDisplayMedication();

            // set header text
            btnMedications.Text = GetDisplayMedicationHeader();
            btnMedications.Invalidate();
        }

        #endregion

        #region Update Template UI methods

        /// <summary>
        /// Gets the template field data based on the given settings, if the user has view permission.
        /// </summary>
        /// <param name="tableName">The name of the database table the field references.</param>
        /// <param name="fieldLongName">The long name of the field (comment display name).</param>
        /// <param name="hasViewPerms">Whether the user has view permissions to the template field.</param>
        /// <returns><c>String</c> containing the template field data.</returns>
        private string GetTemplateFieldData(string tableName, string fieldLongName, bool hasViewPerms)
        {
            // Returns empty text when permission is missing, when either name is empty, or when
            // the lookup throws.
            string fieldData = string.Empty;
            if (!hasViewPerms)
            {
                return fieldData;
            }
            try
            {
                // validate the input data
                if (string.IsNullOrEmpty(tableName) || string.IsNullOrEmpty(fieldLongName))
                {
                    return fieldData;
                }

                // set the field dat if the input data is valid
                fieldData = PatientInfoDataAccess.GetTemplateFieldData(CurrentEnv.person_id, tableName, fieldLongName);

                // format the phone number if the field is a phone number
                if (fieldLongName.Contains("phone"))
                {
                    fieldData = Misc.FormatPhoneNumber(fieldData);
                }
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }

            return fieldData;
        }

        /// <summary>
        /// Updates a template's data label with the given field data, depending on permissions.
        /// </summary>
        /// <param name="labelHeader">The header label for which to set the text.</param>
        /// <param name="labelData">The data label for which to set the text.</param>
        /// <param name="tableName">The name of the database table the field references.</param>
        /// <param name="fieldLongName">The long name of the field (comment display name).</param>
        /// <param name="fieldShortName">The short name of the field (alias display name).</param>
        /// <param name="hasViewPerms">Whether the user has view permissions to the template field.</param>
        private void UpdateTemplateFieldLabel(Label labelHeader, Label labelData, string tableName,
            string fieldLongName, string fieldShortName, bool hasViewPerms)
        {
            // set controls to visible if necessary data is non-empty
            var displayLinkValid = (!string.IsNullOrEmpty(tableName) && !string.IsNullOrEmpty(fieldLongName));

            // When the table or long name is empty, both labels are hidden and the header text is
            // left unchanged.
            if (displayLinkValid)
            {
                // set label header text
                if (!hasViewPerms)
                {
                    labelHeader.Text = "(Restricted)";
                }
                else if (string.IsNullOrEmpty(fieldLongName))
                {
                    labelHeader.Text = fieldShortName;
                }
                else
                {
                    labelHeader.Text = fieldLongName;
                }

                // A colon is always added, so the restricted header reads "(Restricted):".
                labelHeader.Text += "" + ":";
            }

            labelHeader.Visible = displayLinkValid;
            labelData.Visible = displayLinkValid;
        }

        /// <summary>
        /// Updates a template's data label with the given field data, depending on permissions.
        /// </summary>
        /// <param name="labelHeader">The header label for which to reposition the data label.</param>
        /// <param name="labelData">The data label for which to set the text.</param>
        /// <param name="fieldData">The template's field data.</param>
        /// <param name="hasViewPerms">Whether the user has view permissions to the template field.</param>
        private void UpdateTemplateFieldDataUI(Label labelHeader, Label labelData, string fieldData, bool hasViewPerms)
        {
            // set text if user has permissions
            if (!hasViewPerms)
            {
                labelData.Text = "(Restricted)";
            }
            else
            {
                labelData.Text = fieldData;
            }

            // left alight the data to the header
            labelData.Left = labelHeader.Right;
        }

        /// <summary>
        /// Updates the customizable popup template's label (the one user can set).
        /// </summary>
        /// <param name="labelData">The label to update.</param>
        /// <param name="popupLongName">The popup template's long name (comment display name).</param>
        /// <param name="popupShortName">The popup template's short name (alias display name).</param>
        private void UpdatePopupTemplateLabel(Label labelData, string popupLongName, string popupShortName)
        {
            // set visible if data is non-empty
            var displayPopupValid = (!string.IsNullOrEmpty(popupLongName));
            // Visibility depends only on the long name being present.
            if (displayPopupValid)
            {
                if (string.IsNullOrEmpty(popupLongName))
                {
                    labelData.Text = popupShortName;
                }
                else
                {
                    labelData.Text = popupLongName;
                }
            }
            labelData.Visible = displayPopupValid;
        }

        #endregion

        #region Helper methods

        /// <summary>
        /// Updates a template link's label's color to the template color depending on if the template has data.
        /// </summary>
        /// <param name="label">The link label to modify.</param>
        /// <param name="hasData">Whether the template has note data.</param>
        private void ToggleLinkLabelColor(LinkLabel label, bool hasData)
        {
            // All four link states get the same colour so the link does not change colour when
            // clicked or visited.
            var labelColor = hasData ? FilledTemplateColor : EmptyTemplateColor;

            label.ActiveLinkColor = labelColor;
            label.DisabledLinkColor = labelColor;
            label.LinkColor = labelColor;
            label.VisitedLinkColor = labelColor;
        }

        /// <summary>
        /// Updates a template link's header label's color to the template color depending on if the template has data.
        /// </summary>
        /// <param name="label">The link header label to modify.</param>
        /// <param name="hasData">Whether the template has note data.</param>
        private void ToggleHeaderColor(Label label, bool hasData)
        {
            label.ForeColor = hasData ? FilledTemplateColor : EmptyTemplateColor;
            // The header text is a single glyph, "u" when there is data and "v" when there is
            // none, and it is drawn in the matching template colour.
            label.Text = hasData ? "u" : "v";
        }

        /// <summary>
        /// Maximizes and minimizes the bar.
        /// </summary>
        /// <param name="sender">An object.</param>
        /// <param name="e">An event args.</param>
        private void btnMinMax_Click(object sender, EventArgs e)
        {
            ToggleView(!IsMinimized);
            // ToggleView has already flipped IsMinimized, so the image reflects the new state.
            // Image 0 is the maximize icon and image 1 the minimize icon, following the order they
            // are added in LoadImages.
            btnMinMax.Image = IsMinimized ? ilSmallImages.Images[0] : ilSmallImages.Images[1];
        }

        /// <summary>
        /// Refreshes all data in the bar.
        /// </summary>
        /// <param name="sender">An object.</param>
        /// <param name="e">An event args.</param>
        private void btnRefresh_Click(object sender, EventArgs e)
        {
            RefreshDisplays(false);
        }

        /// <summary>
        /// Ensures the current user has permission to open the template.
        /// </summary>
        /// <param name="templateName">The template name; replaced by its alias when one exists.</param>
        /// <returns>Whether the user has permission to open the template.</returns>
        private bool CheckTemplateAccess(ref string templateName)
        {
            try
            {
                // The alias, when one exists, replaces the caller's name through ref. Both the
                // permission check and the denial message use the aliased name.
                string nameFound = PatientInfoDataAccess.GetTemplateAlias(templateName);
                if (!string.IsNullOrEmpty(nameFound))
                {
                    templateName = nameFound;
                }
                if (!PatientInfoDataAccess.UserHasTemplateViewPermission(templateName))
                {
                    string funcMsg = string.Format("Template: {0}\n\nAction: Open Template\n\nAccess denied: no View permission", templateName);
                    MessageBox.Show(funcMsg, @"GalraNo", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return false;
                }
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
                // Any failure during lookup counts as no access, so the template is not opened.
                return false;
            }
            return true;
        }

        /// <summary>
        /// Updates the positions of the label headers and labels.
        /// </summary>
        /// <param name="lblHeader">The header label.</param>
        /// <param name="lblData">The data label.</param>
        /// <param name="headerLocation">The new location of the header label.</param>
        private void UpdateLabelPositions(Label lblHeader, Label lblData, Point headerLocation)
        {
            // configure header label
            lblHeader.Visible = true;

            // configure data label
            lblData.Visible = true;

            // modify positiions
            lblHeader.Location = headerLocation;
            // The data label overlaps the header by 2 pixels. For example, a header at X 100 that
            // is 60 wide puts the data at X 158.
            lblData.Location = new Point(headerLocation.X + lblHeader.Width - 2, headerLocation.Y);
        }

        /// <summary>
        /// Gets the demographic user has chosen, sets the data and positions.
        /// </summary>
        /// <param name="personData"> Person configure the form with.</param>
        /// <param name="refreshAll">Whether to invalidate the cache for all tables.</param>
        /// <param name="tableNames">Table names updated in cache for a configuration set.</param>
        private void GetDemographicPatientInfo(PersonData personData, bool refreshAll, HashSet<string> tableNames)
        {
            // hide labels that we care about
            lblMRNHeader.Visible = false;
            lblMRN.Visible = false;

            lblInsuranceHeader.Visible = false;
            lblInsurance.Visible = false;

            lblNicknameHeader.Visible = false;
            lblNickname.Visible = false;

            lblParentHeader.Visible = false;
            lblParent.Visible = false;

            lblPreferredLanguageHeader.Visible = false;
            lblPreferredLanguage.Visible = false;

            lblEnterpriseChartHeader.Visible = false;
            lblEnterpriseChart.Visible = false;

            lblNextMDHeader.Visible = false;
            lblNextMD.Visible = false;

            // The list follows a fixed order (MRN, insurance, nickname, guardian, language,
            // NextMD, enterprise chart) rather than the order they were chosen in, so the first
            // three enabled items in that order fill slots 1 to 3.
            List<DemographicPatientInfo> orderedDemographicInfo = GetDemographicOrder();

            if (orderedDemographicInfo.Count == 0)
            {
                return;
            }

            PopulateDemographicInfo(orderedDemographicInfo[0], m_ptDemographicsHeader1, personData, refreshAll, tableNames);

            if (orderedDemographicInfo.Count == 1)
            {
                return;
            }

            PopulateDemographicInfo(orderedDemographicInfo[1], m_ptDemographicsHeader2, personData, refreshAll, tableNames);

            if (orderedDemographicInfo.Count == 2)
            {
                return;
            }

            PopulateDemographicInfo(orderedDemographicInfo[2], m_ptDemographicsHeader3, personData, refreshAll, tableNames);

            return;
        }

        /// <summary>
        /// Gets the demographic user has chosen, sets the data and positions.
        /// </summary>
        /// <param name="demographicInfo">The section of the bar to populate.</param>
        /// <param name="headerLocation">The location of the section.</param>
        /// <param name="personData">The person object configure the form with.</param>
        /// <param name="refreshAll">Whether to invalidate the cache for all tables.</param>
        /// <param name="tableNames">Table names updated in cache for a configuration set.</param>
        private void PopulateDemographicInfo(DemographicPatientInfo demographicInfo, Point headerLocation,
            PersonData personData, bool refreshAll, HashSet<string> tableNames)
        {
            switch (demographicInfo)
            {
                case DemographicPatientInfo.MRN:
                    UpdateLabelPositions(this.lblMRNHeader, this.lblMRN, headerLocation);
                    this.lblMRN.Text = GetDisplayMRN();
                    break;

                case DemographicPatientInfo.Insurance:
                    UpdateLabelPositions(this.lblInsuranceHeader, this.lblInsurance, headerLocation);

                    // load the data
                    try
                    {
                        if (m_encounterPayer == null)
                        {
                            m_encounterPayer = PatientInfoDataAccess.GetPayerControl(personData.PersonId);
                        }
                    }
                    catch (Exception ex)
                    {
                        GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
                    }

                    // Insurances are reloaded only on a full refresh or when the cache reports
                    // that a table behind the insurance query changed; otherwise the label keeps
                    // its earlier text. If the payer lookup above failed, m_encounterPayer can
                    // still be null here.
                    if (!refreshAll && !TablesWereUpdated(() => PatientInfoDataAccess.GetPatientInsurance(this.m_encounterPayer, personData.PersonId), tableNames))
                    {
                        break;
                    }

                    this.UpdateInsurances();
                    break;

                case DemographicPatientInfo.Nickname:
                    UpdateLabelPositions(this.lblNicknameHeader, this.lblNickname, headerLocation);
                    if (personData != null)
                    {
                        this.lblNickname.Text = personData.NickName;
                    }
                    break;

                case DemographicPatientInfo.Parent_Guardian:
                    UpdateLabelPositions(this.lblParentHeader, this.lblParent, headerLocation);

                    // skip updating the patient's guardians if the tables were not updated
                    if (!refreshAll && !TablesWereUpdated(() => PatientInfoDataAccess.GetPatientGuardians(personData.PersonId), tableNames)
                        && !TablesWereUpdated(() => PatientInfoDataAccess.GetSupportRoleGuardians(personData.PersonId), tableNames))
                    {
                        break;
                    }

                    lblParent.Text = GetDisplayParentGuardianName(personData);

                    // update UI
                    this.lblParentHeader.Visible = !string.IsNullOrEmpty(this.lblParent.Text);
                    break;

                case DemographicPatientInfo.PreferredLanguage:
                    UpdateLabelPositions(this.lblPreferredLanguageHeader, this.lblPreferredLanguage, headerLocation);
                    if (personData != null)
                    {
                        this.lblPreferredLanguage.Text = personData.Language;
                    }
                    break;

                case DemographicPatientInfo.NextMD:
                    UpdateLabelPositions(this.lblNextMDHeader, this.lblNextMD, headerLocation);
                    this.lblNextMD.Text = this.m_patientEnrolledNextMD ? "Yes" : "No";
                    break;

                case DemographicPatientInfo.EnterpriseChart:
                    UpdateLabelPositions(this.lblEnterpriseChartHeader, this.lblEnterpriseChart, headerLocation);
                    this.lblEnterpriseChart.Text = GetDisplayEnterpriseChart();
                    break;
            }
        }

        /// <summary>
        /// Stores itmes the patient info bar as being turned on the settings file.
        /// </summary>
        /// <returns>A list of patient info bar items that are turned on.</returns>
        private List<DemographicPatientInfo> GetDemographicOrder()
        {
            List<DemographicPatientInfo> orderedDemographicScenarios = new List<DemographicPatientInfo>();

            if (m_settings.ShowMRN)
            {
                orderedDemographicScenarios.Add(DemographicPatientInfo.MRN);
            }

            if (m_settings.ShowInsurance)
            {
                orderedDemographicScenarios.Add(DemographicPatientInfo.Insurance);
            }

            if (m_settings.ShowNickname)
            {
                orderedDemographicScenarios.Add(DemographicPatientInfo.Nickname);
            }

            if (m_settings.ShowParentGuardian)
            {
                orderedDemographicScenarios.Add(DemographicPatientInfo.Parent_Guardian);
            }

            if (m_settings.ShowPreferredLanguage)
            {
                orderedDemographicScenarios.Add(DemographicPatientInfo.PreferredLanguage);
            }

            if (m_settings.ShowNextMD)
            {
                orderedDemographicScenarios.Add(DemographicPatientInfo.NextMD);
            }

            if (m_settings.ShowEnterpriseChart)
            {
                orderedDemographicScenarios.Add(DemographicPatientInfo.EnterpriseChart);
            }

            return orderedDemographicScenarios;
        }

        /// <summary>
        /// Properly position the labels in all the templates.
        /// </summary>
        private void RepositionTemplateLinks()
        {
            // standard links
            RepositionLinks(null, null, this.lblAdvancedDirectives, this.pnlVertTemplate1, this.lblAdvancedDirectivesHeader, this.lblAdvancedDirectives);
            // Each call depends on the position set by the call before it: the separator is placed
            // against the previous header, and then the next link and header are placed against
            // that separator. The calls must stay in this order.
            RepositionLinks(this.pnlVertTemplate2, this.lblAdvancedDirectivesHeader, this.lblHIPAA, this.pnlVertTemplate2, this.lblHIPAAHeader, this.lblHIPAA);
            RepositionLinks(this.pnlVertTemplate3, this.lblHIPAAHeader, this.lblReferringProviderLink, this.pnlVertTemplate3, this.lblReferringProviderLinkHeader, this.lblReferringProviderLink);
            RepositionLinks(this.pnlVertTemplate4, this.lblReferringProviderLinkHeader, this.lblStickyNote, this.pnlVertTemplate4, this.lblStickyNoteHeader, this.lblStickyNote);

            // customizable links
            int customizableTemplatesCount = 0;
            // All three customizable separators are hidden first; RepositionCustomizableTemplates
            // shows only the ones in use.
            this.pnlVertTemplate5.Visible = false;
            this.pnlVertTemplate6.Visible = false;
            this.pnlVertTemplate7.Visible = false;

            // Customizable links are placed right to left from the sticky note, starting with
            // template 3, so the count given to each visible label is its slot: the first visible
            // one goes next to the sticky note, the second into panel 6 and the third into panel
            // 7.
            if (this.lblPopupTemplate3.Visible)
            {
                this.RepositionCustomizableTemplates(++customizableTemplatesCount, this.lblPopupTemplate3);
            }

            if (this.lblPopupTemplate2.Visible)
            {
                this.RepositionCustomizableTemplates(++customizableTemplatesCount, this.lblPopupTemplate2);
            }

            if (this.lblPopupTemplate1.Visible)
            {
                this.RepositionCustomizableTemplates(++customizableTemplatesCount, this.lblPopupTemplate1);
            }
        }

        /// <summary>
        /// Repositions links in the Patient Information Bar.
        /// </summary>
        /// <param name="move1">The column where the header or data label needs to be moved.</param>
        /// <param name="reference1">The column where the header or data label needs to be referenced from.</param>
        /// <param name="move2">The column where the other header or data label needs to be moved.</param>
        /// <param name="reference2">The column where the other header or data label needs to be referenced from.</param>
        /// <param name="move3">The column where the 3rd header or data label needs to be moved.</param>
        /// <param name="reference3">The column where the 3rd header or data label needs to be referenced from.</param>
        private void RepositionLinks(Control move1, Control reference1, Control move2, Control reference2, Control move3, Control reference3)
        {
            if (move1 != null && reference1 != null)
            {
                // Each separator panel sits 2 pixels left of its reference. The moved link is then
                // right-aligned 2 pixels left of its panel, so it ends just before the separator.
                // The third control is placed 14 pixels left of its reference.
                move1.Location = new Point(reference1.Location.X - 2, move1.Location.Y);
            }
            if (move2 != null && reference2 != null)
            {
                move2.Location = new Point(reference2.Location.X - 2 - move2.Size.Width, move2.Location.Y);
            }
            if (move3 != null && reference3 != null)
            {
                move3.Location = new Point(reference3.Location.X - 14, move3.Location.Y);
            }
        }

        /// <summary>
        /// Repositions links for only customizable popup templates in the Patient Information Bar.
        /// </summary>
        /// <param name="count">The count of customizable popup templates that are displayed.</param>
        /// <param name="move">The hyperlinks to move.</param>
        private void RepositionCustomizableTemplates(int count, LinkLabel move)
        {
            Panel templatePanel = this.pnlVertTemplate5;
            Label templateHeader = lblStickyNoteHeader;

            if (count == 2)
            {
                templatePanel = pnlVertTemplate6;
                // In slot 2 the neighbour is template 3 when it is visible, and otherwise template
                // 2. This matches the right-to-left order in RepositionTemplateLinks.
                templateHeader = lblPopupTemplate3.Visible ? lblPopupTemplate3 : lblPopupTemplate2;
            }
            else if (count == 3)
            {
                templatePanel = pnlVertTemplate7;
                templateHeader = lblPopupTemplate2;
            }
            templatePanel.Visible = true;
            this.RepositionLinks(templatePanel, templateHeader, move, templatePanel, null, null);
        }

        /// <summary>
        /// Gets the node value in an XML file.
        /// </summary>
        /// <param name="xmlData">Text of the XML file.</param>
        /// <param name="nodeName">Node to search for.</param>
        /// <returns>Value of the node requested.</returns>
        private static string GetNodeValueFromXML(string xmlData, string nodeName)
        {
            XmlDocument xDoc = new XmlDocument();
            // Clearing the resolver stops the document from fetching external DTDs or entities
            // while it loads.
            xDoc.XmlResolver = null;
            // A leading "<" is added when it is missing, so data that arrives with its first
            // character cut off still parses; input that is not well-formed XML makes LoadXml
            // throw to the caller.
            xDoc.LoadXml(!xmlData.StartsWith("<") ? "<" + xmlData : xmlData);

            // The attributes are read from the third top-level node, so fewer than three top-level
            // nodes means there is nothing to search. Only attributes of that node are matched,
            // not child elements, and an empty string is returned when the name is absent.
            if (xDoc.ChildNodes.Count < 3)
            {
                return string.Empty;
            }
            XmlNode xN = xDoc.ChildNodes[2];
            foreach (XmlAttribute mAttribute in xN.Attributes)
            {
                if (mAttribute.Name != nodeName)
                {
                    continue;
                }
                return mAttribute.Value;
            }
            return string.Empty;
        }

        #endregion

        #region Unsafe Code

        /// <summary>
        /// Adjust the borders of the control.
        /// </summary>
        /// <param name="control">Specified control passed.</param>
        /// <param name="addStyles">Uint defining the styles to add.</param>
        /// <param name="removeStyles">Uint defining the styles to remove.</param>
        /// <param name="addExStyles">Uint defining the expanded styles to add.</param>
        /// <param name="removeExStyles">Uint defining the expanded styles to remove.</param>
        private void AdjustWindowStyles(Control control, uint addStyles, uint removeStyles, uint addExStyles, uint removeExStyles)
        {
            if (addStyles != 0 || removeStyles != 0)
            {
                // Styles are changed by plain subtraction and addition, not bit masking, so
                // callers must only remove bits that are already set and only add bits that are
                // not; otherwise the arithmetic carries into other style bits.
                uint dwStyle = LibWrapper.GetWindowLong(control.Handle, (int)WindowLongFlags.GWL_STYLE);
                dwStyle -= removeStyles;
                dwStyle += addStyles;
                LibWrapper.SetWindowLong(control.Handle, (int)WindowLongFlags.GWL_STYLE, dwStyle);
            }
            if (addExStyles != 0 || removeExStyles != 0)
            {
                uint dwStyle = LibWrapper.GetWindowLong(control.Handle, (int)WindowLongFlags.GWL_EXSTYLE);
                dwStyle -= removeExStyles;
                dwStyle += addExStyles;
                LibWrapper.SetWindowLong(control.Handle, (int)WindowLongFlags.GWL_EXSTYLE, dwStyle);
            }
        }

        /// <summary>
        /// Determines how many days are in a month, used for calculating age.
        /// </summary>
        /// <param name="year">Year needed to determine if February has 28 or 29 days based on current year.</param>
        /// <param name="month">Month requested.</param>
        /// <returns>Integer value for the total days of the month passed.</returns>
        static int GetDaysInMonth(int year, int month)
        {
            // Index 0 is a placeholder so months can be looked up as 1 to 12 directly; a month
            // outside that range throws IndexOutOfRangeException.
            int[] days = { 0, 31, 28, 31, 30, 31, 30, 31, 31, 30, 31, 30, 31 };
            // Leap years follow the Gregorian rule: years divisible by 400 are leap years, as are
            // years divisible by 4 but not by 100. So 2000 gives February 29 days, and 1900 gives
            // 28.
            if ((year / 400 * 400 == year) || ((year / 4 * 4 == year) && (year % 100 != 0)))
            {
                days[2] = 29;
            }
            return days[month];
        }

        #endregion

        #region Load Images

        /// <summary>
        /// Loads all the images needed in the patient bar.
        /// </summary>
        private void LoadImages()
        {
            try
            {
                Assembly thisExe = System.Reflection.Assembly.GetExecutingAssembly();

                // alert images
                var imageAlertsReg = new Icon(thisExe.GetManifestResourceStream("GalraNo.EMR.PatientInfoControl." +
                    "Resources.btn_alerts_reg.ico"));
                var imageAlertsRed = new Icon(thisExe.GetManifestResourceStream("GalraNo.EMR.PatientInfoControl." +
                    "Resources.btn_alerts_red.ico"));

                ilAlerts.Images.Add(imageAlertsReg);
                ilAlerts.Images.Add(imageAlertsRed);

                // tracker images
                var imageEmail = new Icon(thisExe.GetManifestResourceStream("GalraNo.EMR.PatientInfoControl." +
                    "Resources.email.ico"));
                var imagePhone = new Icon(thisExe.GetManifestResourceStream("GalraNo.EMR.PatientInfoControl." +
                    "Resources.phone.ico"));
                var imageTasking = new Icon(thisExe.GetManifestResourceStream("GalraNo.EMR.PatientInfoControl." +
                    "Resources.todo.ico"));
                var imageTracker = new Icon(thisExe.GetManifestResourceStream("GalraNo.EMR.PatientInfoControl." +
                    "Resources.tracking.ico"));

                ilTrackerImages.Images.Add(imageEmail);
                ilTrackerImages.Images.Add(imagePhone);
                ilTrackerImages.Images.Add(imageTasking);
                ilTrackerImages.Images.Add(imageTracker);

                // small images
                var imageMax = new Icon(thisExe.GetManifestResourceStream("GalraNo.EMR.PatientInfoControl." +
                    "Resources.maximize.ico"));
                var imageMin = new Icon(thisExe.GetManifestResourceStream("GalraNo.EMR.PatientInfoControl." +
                    "Resources.minimize.ico"));
                var imageRefresh = new Bitmap(thisExe.GetManifestResourceStream("GalraNo.EMR.PatientInfoControl." +
                    "Resources.refresh.bmp"));

                ilSmallImages.Images.Add(imageMax);
                ilSmallImages.Images.Add(imageMin);
                ilSmallImages.Images.Add(imageRefresh);

                // no patient
                m_imageNoPatient = new Icon(thisExe.GetManifestResourceStream("GalraNo.EMR.PatientInfoControl." +
                    "Resources.NoPatient.ico")).ToBitmap();

                // detemine which image to use in the min/max button
                btnMinMax.Image = ilSmallImages.Images[1];

                // detemine which image to use in the refresh button
                btnRefresh.Image = ilSmallImages.Images[2];

                // set default image for Share button
                btnAlerts.Image = ilAlerts.Images[0];

                // set default images for tracker buttons
                btnEmail.Image = ilTrackerImages.Images[0];
                btnPhone.Image = ilTrackerImages.Images[1];
                btnTasking.Image = ilTrackerImages.Images[2];
                btnTracker.Image = ilTrackerImages.Images[3];
                btnAlerts.Text = string.Empty;
            }
            catch (Exception e)
            {
                MessageBox.Show(e.Message, @"Unable to load images.", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        #endregion

        #region Launch Xchange Module

        /// <summary>
        /// Launches the Xchange Module after acquiring the Continuity of Care Doument's URL from GalraNo Share.
        /// </summary>
        private void LaunchXchangeModule()
        {
            try
            {
                // Without a handler to pass the URL to, nothing is requested and no message is
                // shown.
                if (LaunchXchangeModuleEvent == null)
                    return;

                // get Uri
                string addresString = GalraNo.EMR.Data.PreferenceHelper.GetUniversalPreference<string>(string.Empty,
                    GalraNo.EMR.Data.UniversalPreferenceKey.GalraNoShareAddress).Trim();

                // The preference is trimmed before the check, so a value made only of spaces
                // counts as not defined. A value that is present but not an absolute URI makes the
                // Uri constructor throw, which the outer catch reports.
                if (string.IsNullOrEmpty(addresString))
                {
                    MessageBox.Show("The value of GalraNo Share URL Universal Preference is NOT DEFINED." +
                        "\nPlease contact your GalraNo Administrator.", Application.ProductName,
                        MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return;
                }

                // get last share activity date
                DateTime lastActivityDate = PatientInfoDataAccess.GetPatientLastXchangeActivityDate(CurrentEnv.PatientInfo.person_id, CurrentEnv.user_id);

                // define progress form
                ProgressForm progressForm = new ProgressForm { Message = "    Getting data from GalraNo Share . . ." };

                // StartDate uses a fixed yyyyMMddHHmmss layout, so an activity date of 5 March
                // 2021 14:07:09 is sent as "20210305140709". The login id is sent lower-cased and
                // the person number trimmed.
                var arguments = new ExchangeUrlRequestArgs
                {
                    Address = new Uri(addresString),
                    Request = new ExchangeUrlRequest
                    {
                        Context = new GalraNo.Exchange.Client.Request.RequestContext
                        {
                            UserId = CurrentEnv.UserInfo.login_id.ToLower(),
                            PracticeId = m_IntrfPractice.ExtPracticeId,
                            EnterpriseOid = m_IntrfPractice.ExtEnterpriseId
                        },
                        PersonId = m_personData.PersonNumber.Trim(),
                        MedRecNbr = CurrentEnv.PatientInfo.med_rec_nbr,
                        StartDate = lastActivityDate.ToString("yyyyMMddHHmmss"),
                        ExcludeLocalActivity = true
                    }
                };

                // The request runs on a background thread so the modal progress dialog can pump
                // messages; the completed handler runs back on the UI thread because the worker is
                // started from it, which is why it can close the dialog and touch controls
                // directly.
                var workerthread = new BackgroundWorker();
                workerthread.DoWork += (wsender, ew) =>
                {
                    if (ew.Argument is GalraNo.Exchange.Client.Request.ExchangeUrlRequestArgs)
                    {
                        var requestArgument = ew.Argument as GalraNo.Exchange.Client.Request.ExchangeUrlRequestArgs;
                        var client = new GalraNo.Exchange.Client.ExchangeClient(requestArgument.Address);
                        var response = client.ExchangeURL(requestArgument.Request);
                        ew.Result = response;
                    }
                };
                // Closing the progress form here ends the ShowDialog call below, so control
                // returns to the caller only after the request has finished or failed.
                workerthread.RunWorkerCompleted += (csender, ec) =>
                {
                    // close progress form
                    progressForm.Close();

                    // add a delay so the GalraNo Share module can handle launch
                    Application.DoEvents();

                    // handle error
                    if (ec.Error != null)
                    {
                        MessageBox.Show(string.Format("Error getting Continuity of Care Document URL from "
                            + "GalraNo Share.\n\n{0}", ec.Error.Message), Application.ProductName,
                            MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                    else
                    {
                        // handle response
                        var response = ec.Result as GalraNo.Exchange.Client.Response.ExchangeUrlResponse;

                        // The share activity date and the notification badge are only reset when a
                        // URL came back and was handed on, so a failed or empty response leaves
                        // the pending share data and its badge in place.
                        if (!string.IsNullOrEmpty(response.url))
                        {
                            // launch Xchange
                            LaunchXchangeModuleEvent.Invoke(this, response.url);
                            // The stored activity date is only moved forward when there was
                            // pending share data; with nothing pending, the next request still
                            // starts from the earlier date.
                            if (m_shareData.Count > 0)
                            {
                                PatientInfoDataAccess.SetPatientLastXchangeActivityDate(
                                    CurrentEnv.PatientInfo.person_id, CurrentEnv.practice_id,
                                    CurrentEnv.user_id, DateTime.Now);

                                btnDataNotification.BadgeText = string.Empty;
                                m_shareData.Clear();
                            }
                        }
                    }
                };

                // kickoff thread
                workerthread.RunWorkerAsync(arguments);

                // show progress
                progressForm.ShowDialog(this);
            }
            catch (Exception ex)
            {
                // Errors raised while building the request are caught here; errors thrown inside
                // DoWork arrive instead through ec.Error in the completed handler.
                MessageBox.Show(this, string.Format("Error getting Continuity of Care Document URL from "
                    + "GalraNo Share.\n\n{0}", ex.Message), Application.ProductName,
                    MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        #endregion
    }
}
