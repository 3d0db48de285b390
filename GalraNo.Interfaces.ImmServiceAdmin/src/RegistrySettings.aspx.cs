/*
 * Lets an administrator view and edit one registry agent's settings and its list of location login
 * entries, then save, cancel or delete against lists kept in session state. On the first GET, the
 * registry name comes from the query string. The page finds the matching entry in the session list
 * "AgentConfigListUpdated" and copies its values into the controls. Each postback that finds the
 * settings in session reads the controls back into that settings object before any button handler
 * runs. Login entries live in Session["m_LoginInfos"] and are edited through a grid and an
 * add/edit panel whose mode is carried in the create button's text ("Create" or "Update"). Save
 * and delete pass the list to Configuration.SaveRegistrySettings with the admin id from
 * Session["userID"], then transfer to Default.aspx with an ActionStatus value.
 */
using System;
using System.Data;
using System.Linq;
using System.Collections.Generic;
using System.Web.UI;
using System.Web.UI.WebControls;
using GalraNo.Interfaces.ImmServiceAdmin.ConfigData;


namespace GalraNo.Interfaces.ImmServiceAdmin
{
    public partial class RegistrySettings1 : System.Web.UI.Page
    {
        #region Variables
        /// <summary>
        /// Registry name taken from the RegistryName query-string value on the first request; used
        /// to look up the settings and in the not-found message.
        /// </summary>
        private string m_registryNameFromMenu = string.Empty;
        /// <summary>
        /// The settings entry being edited: on the first request it is the element found in the
        /// session list, and on postback it is reloaded from Session["CurrentAgentSettings"].
        /// </summary>
        private RegistrySettingsHolder m_currentRegistrySettings;
        /// <summary>
        /// Maps location GUID to display name. It is loaded from DbAccess on every request, since
        /// page fields do not survive between requests. It feeds the location drop-down, validates
        /// the chosen location and supplies grid location names.
        /// </summary>
        private Dictionary<Guid, string> m_locations;
        /// <summary>
        /// Working list of login entries; it is null at the start of each request, so each handler
        /// that uses it first reloads it from Session["m_LoginInfos"].
        /// </summary>
        private IList<LoginInfo> m_LoginInfos;
        #endregion //Variables

        #region Page Methods
        protected void Page_Load(object sender, EventArgs e)
        {
            // Runs on every request, before the postback branch, because btnCreateUser_Click and
            // BindGridView rely on m_locations being filled.
            LoadUserAndLocationData();
            if (this.Page.IsPostBack)
            {
                // On postback the settings come from session, not the query string. ASP.NET runs
                // Page_Load before click handlers, so the control values are copied into this
                // object before btnSave_Click saves.
                m_currentRegistrySettings = (RegistrySettingsHolder)Session["CurrentAgentSettings"];
                if (m_currentRegistrySettings == null)
                {
                    lblConfigurationPageTitle.Text = "Current settings not found!";
                    return;
                }
                // Passing the field by ref makes the parameter and the field the same object, so
                // the method's writes through either name land on one settings instance.
                ReadRegistrySettingsFromPage(ref m_currentRegistrySettings);

                // Marks the name with a trailing "*" only once; the EndsWith check stops repeats,
                // e.g. "Reg" becomes "Reg*" on the first postback and stays "Reg*" after.
                // ReadConfigurationSettingsIntoPage cuts the name at the first "*" when building
                // the title.
                if (!m_currentRegistrySettings.RegistryName.EndsWith("*"))
                {
                    m_currentRegistrySettings.RegistryName += "*";
                }
                return;
            }

            // Without the query-string value nothing can be looked up, so the page only shows the
            // error title.
            if (Request.QueryString["RegistryName"] != null)
            {
                m_registryNameFromMenu = Request.QueryString["RegistryName"].ToString();
            }
            else
            {
                lblConfigurationPageTitle.Text = "Registry ID parameter is missing!";
                return;
            }

            // On success this fills m_currentRegistrySettings and Session["CurrentAgentSettings"];
            // a non-empty return covers missing session lists as well as an unknown name.
            string errorMsg = GetCurrentAgentSettings(m_registryNameFromMenu);
            if (!string.IsNullOrEmpty(errorMsg))
            {
                // The name is user-supplied, so it is HTML-encoded before it goes into the label.
                lblConfigurationPageTitle.Text = "Current settings not found for: " + Server.HtmlEncode(m_registryNameFromMenu);
                return;
            }

            // Stored for btnDelete_Click, which finds the entry to remove by this id.
            Session["CurrentAgentId"] = m_currentRegistrySettings.RegistryId;
            Session["CurrentAgentName"] = m_currentRegistrySettings.RegistryName;

            ReadConfigurationSettingsIntoPage();
        }

        /// <summary>
        /// Persists the whole session list of registry settings; Page_Load has already written the
        /// current registry's edits into its settings object.
        /// </summary>
        protected void btnSave_Click(object sender, EventArgs e)
        {
            try
            {
                string errorMsg = string.Empty;
                IList<RegistrySettingsHolder> agentConfigListToSave
                    = (List<RegistrySettingsHolder>)Session["AgentConfigListUpdated"];
                btnAdd.Enabled = true;
                Session["ActionStatus"] = errorMsg;     // make it empty Meaning no errors

                // Session["userID"] must be set: a missing value makes ToString throw, and a
                // non-numeric one makes Convert.ToInt32 throw.
                var AdminUserID = (Session["userID"].ToString());
                // On success the saved list also becomes the new original, so a later cancel
                // reverts to what was saved rather than to the earlier state.
                if (Configuration.SaveRegistrySettings(Convert.ToInt32(AdminUserID), agentConfigListToSave))
                {
                    // Need to reset the AgentConfigListOriginal after saving
                    Session["AgentConfigListOriginal"] = agentConfigListToSave;
                    // Server.Transfer hands the request to Default.aspx on the server;
                    // ActionStatus tells that page which outcome to report.
                    Server.Transfer("~/Default.aspx?ActionStatus=SaveSuccess");
                }
                else
                {
                    Server.Transfer("~/Default.aspx?ActionStatus=SaveFailed");
                }
            }
            catch (System.Exception exc)
            {
                throw exc;
            }
        }

        protected void btnCancel_Click(object sender, EventArgs e)
        {
            try
            {
                // Cancel discards unsaved edits by pointing the working list back at the original
                // list; nothing is written to storage.
                IList<RegistrySettingsHolder> agentConfigListToSave
                    = (List<RegistrySettingsHolder>)Session["AgentConfigListOriginal"];
                Session["AgentConfigListUpdated"] = agentConfigListToSave;
                btnAdd.Enabled = true;
                Server.Transfer("~/Default.aspx?ActionStatus=None");
            }
            catch (System.Exception exc)
            {
                throw exc;
            }
        }

        protected void btnAdd_Click(object sender, EventArgs e)
        {
            Server.Transfer("~/AddNewAgent.aspx");
        }

        /// <summary>
        /// Removes the current registry from the working list and saves at once, so a delete does
        /// not wait for btnSave_Click.
        /// </summary>
        protected void btnDelete_Click(object sender, EventArgs e)
        {
            try
            {
                string AgentIdToBeDeleted = (string)Session["CurrentAgentId"];
                string AgentNameToBeDeleted = (string)Session["CurrentAgentName"];

                // Proceeds when either session value is present, though the match below uses only
                // the id.
                if ((AgentIdToBeDeleted != null) || (AgentNameToBeDeleted != null))
                {
                    int index = -1;
                    IList<RegistrySettingsHolder> agentConfigList
                        = (List<RegistrySettingsHolder>)Session["AgentConfigListUpdated"];

                    for (int i = 0; i < agentConfigList.Count; i++)
                    {
                        RegistrySettingsHolder val = agentConfigList[i];
                        // The id comparison is case-sensitive and the loop does not break, so with
                        // duplicate ids the last match is removed, e.g. matches at 1 and 4 remove
                        // index 4.
                        if ((String.Compare(AgentIdToBeDeleted, val.RegistryId, false) == 0))
                            index = i;
                    }

                    // When no entry matches, index stays -1 and the unchanged list is still saved
                    // below.
                    if (index > -1)
                    {
                        agentConfigList.RemoveAt(index);
                        Session["AgentConfigListUpdated"] = agentConfigList;
                    }

                    var AdminUserID = (Session["userID"].ToString());
                    if (Configuration.SaveRegistrySettings(Convert.ToInt32(AdminUserID), agentConfigList))
                    {
                        // Need to reset the AgentConfigListOriginal after saving
                        Session["AgentConfigListOriginal"] = agentConfigList;
                        Server.Transfer("~/Default.aspx?ActionStatus=Deleted");
                    }
                    else
                    {
                        Server.Transfer("~/Default.aspx?ActionStatus=DeleteFailed");
                    }
                }
            }
            catch (System.Exception exc)
            {
                throw exc;
            }
        }

        #endregion //Page Methods
       
        #region User Manipulation

        /// <summary>
        /// Shows the selected grid row's login entry in the edit fields and enables edit and
        /// delete.
        /// </summary>
        protected void grvUserIdPwdList_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                // While the panel is open for a new entry, selecting a row would overwrite what is
                // being typed, so the selection is ignored.
                if (pnlAddLoginInfo.Visible && btnCreateUser.Text == "Create")
                    return;

                if (m_LoginInfos == null)
                {
                    m_LoginInfos = (IList<LoginInfo>)Session["m_LoginInfos"];
                }

                // BindGridView binds grid rows in list order, so the grid's selected index is the
                // list position; ElementAt throws when the index is -1 or past the end.
                LoginInfo li = m_LoginInfos.ElementAt(grvUserIdPwdList.SelectedIndex);
                if (li != null)
                {
                    ddlLocation.SelectedValue = li.LocationID.ToString();
                    // The location of an existing entry is shown but locked, since updates in
                    // btnCreateUser_Click change only the user id and password.
                    ddlLocation.Enabled = false;
                    txtUserName.Text = li.UserId;
                    txtPassword.Text = li.Password;
                    lnkBtnEdit.Enabled = true;
                    lnkBtnDelete.Enabled = true;
                }
            }
            catch (System.Exception exc)
            {
                throw exc;
            }
        }

        /// <summary>
        /// Opens the panel in update mode; "Update" is the text btnCreateUser_Click checks to edit
        /// the selected entry instead of adding one.
        /// </summary>
        protected void lnkBtnEdit_Click(object sender, EventArgs e)
        {
            try
            {
                pnlAddLoginInfo.Visible = true;
                btnCreateUser.Text = "Update";

                if (grvUserIdPwdList.SelectedIndex >= 0)
                {
                    if (m_LoginInfos == null)
                    {
                        m_LoginInfos = (IList<LoginInfo>)Session["m_LoginInfos"];
                    }

                    LoginInfo li = m_LoginInfos.ElementAt(grvUserIdPwdList.SelectedIndex);
                    ddlLocation.SelectedValue = li.LocationID.ToString();
                    ddlLocation.Enabled = false;
                    txtUserName.Text = li.UserId;
                    txtPassword.Text = li.Password;
                }
            }
            catch (System.Exception exc)
            {
                throw exc;
            }
        }

        protected void lnkBtnAdd_Click(object sender, EventArgs e)
        {
            try
            {
                // Clears the fields first so values from a previously selected row do not carry
                // into the new entry.
                ClearForm();
                pnlAddLoginInfo.Visible = true;
                btnCreateUser.Text = "Create";
            }
            catch (System.Exception exc)
            {
                throw exc;
            }
        }

        /// <summary>
        /// Removes the selected login entry from the session list and rebuilds the grid; nothing
        /// happens when no row is selected.
        /// </summary>
        protected void lnkBtnDelete_Click(object sender, EventArgs e)
        {
            try
            {
                if (m_LoginInfos == null)
                {
                    m_LoginInfos = (IList<LoginInfo>)Session["m_LoginInfos"];
                }

                if (grvUserIdPwdList.SelectedIndex != -1)
                {
                    m_LoginInfos.RemoveAt(grvUserIdPwdList.SelectedIndex);
                    Session["m_LoginInfos"] = m_LoginInfos;
                    grvUserIdPwdList.EditIndex = -1;
                    BindGridView();
                    // Edit and delete stay disabled until a row is selected again.
                    lnkBtnEdit.Enabled = false;
                    lnkBtnDelete.Enabled = false;
                    ClearForm();
                    pnlAddLoginInfo.Visible = false;
                }
            }
            catch (System.Exception exc)
            {
                throw exc;
            }
        }

        /// <summary>
        /// Adds or updates a login entry, depending on the button text set by lnkBtnAdd_Click or
        /// lnkBtnEdit_Click.
        /// </summary>
        protected void btnCreateUser_Click(object sender, EventArgs e)
        {

            try
            {
                // Guid.Parse throws FormatException on a value that is not a GUID; drop-down
                // values come from the GUID keys in LoadUserAndLocationData. An unknown location
                // skips the whole block and leaves the form unchanged.
                if (m_locations.ContainsKey(Guid.Parse(ddlLocation.SelectedValue)))
                {
                    if (m_LoginInfos == null)
                    {
                        m_LoginInfos = (IList<LoginInfo>)Session["m_LoginInfos"];
                    }

                    if (btnCreateUser.Text == "Create")
                    {
                        LoginInfo li = new LoginInfo(Guid.Parse(ddlLocation.SelectedValue));
                        // The location name is set to the GUID text here; BindGridView replaces it
                        // with the display name from m_locations before the grid shows it.
                        li.LocationName = ddlLocation.SelectedValue;
                        li.Password = txtPassword.Text;
                        li.UserId = txtUserName.Text;
                        m_LoginInfos.Add(li);
                    }
                    else
                    {
                        // Update mode edits the entry at the selected grid row in place; its
                        // location is not changed.
                        LoginInfo li = m_LoginInfos.ElementAt(grvUserIdPwdList.SelectedIndex);
                        if (li != null)
                        {
                            li.UserId = txtUserName.Text;
                            li.Password = txtPassword.Text;
                        }
                    }
                    // Written back to session so later requests see the change, since m_LoginInfos
                    // is rebuilt from session on each request.
                    Session["m_LoginInfos"] = m_LoginInfos;
                    BindGridView();
                    ClearForm();
                    pnlAddLoginInfo.Visible = false;
                    lnkBtnEdit.Enabled = false;
                    lnkBtnDelete.Enabled = false;
                }
            }
            catch (System.Exception exc)
            {
                throw exc;
            }
        }
        /// <summary>
        /// Closes the panel without changing the list.
        /// </summary>
        protected void btnCancelAdd_Click(object sender, EventArgs e)
        {
            try
            {
                pnlAddLoginInfo.Visible = false;
                ClearForm();
                lnkBtnEdit.Enabled = false;
                lnkBtnDelete.Enabled = false;
            }
            catch (System.Exception exc)
            {
                throw exc;
            }
        }

        #endregion //User Manipulation

        #region Private Methods

        /// <summary>
        /// Returns an empty string on success, otherwise an error text. Both session lists must
        /// exist, and the messages for both missing lists are joined, e.g. "AgentConfigListUpdated
        /// variable is empty.  AgentConfigListOriginal is empty.".
        /// </summary>
        private string GetCurrentAgentSettings(string agentName)
        {
            //Retrieve current settings from session
            string errorMsg = string.Empty;
            IList<RegistrySettingsHolder> agentConfigListUpdated
                = (List<RegistrySettingsHolder>)Session["AgentConfigListUpdated"];
            if (agentConfigListUpdated == null)
            {
                errorMsg = "AgentConfigListUpdated variable is empty.  ";
            }
            IList<RegistrySettingsHolder> agentConfigListOriginal
                = (List<RegistrySettingsHolder>)Session["AgentConfigListOriginal"];
            if (agentConfigListOriginal == null)
            {
                errorMsg += "AgentConfigListOriginal is empty.";
            }

            // Returns before the loop, which would throw on a null updated list.
            if (!string.IsNullOrEmpty(errorMsg))
                return errorMsg;

            foreach (RegistrySettingsHolder val in agentConfigListUpdated)
            {
                // Matches names against the updated list without regard to case; the first match
                // wins.
                if (String.Compare(val.RegistryName, agentName, true) == 0)
                {
                    m_currentRegistrySettings = val;
                    // The list element itself is stored, so while session keeps object references,
                    // edits made to it on postback also show in AgentConfigListUpdated.
                    Session["CurrentAgentSettings"] = val;
                    return errorMsg;
                }
            }

            return "Registry settings not found for: " + agentName;
        }

        /// <summary>
        /// Copies the settings into the controls. Each option string picks one radio button, and
        /// values that match no option either leave the group unchecked or fall to a default, as
        /// noted below.
        /// </summary>
        private void ReadConfigurationSettingsIntoPage()
        {
            string registryName = m_currentRegistrySettings.RegistryName;
            if (registryName.Contains("*"))
            {
                // Cuts at the first "*", e.g. "Reg*" becomes "Reg".
                registryName = registryName.Remove(registryName.IndexOf("*"));
            }
            lblConfigurationPageTitle.Text = "Configuration Page For " + Server.HtmlEncode(registryName);

            //====1. Read in Registry Name====
            txtHL7VersionId.Text = m_currentRegistrySettings.VersionID;
            txtSendingApplicationName.Text = m_currentRegistrySettings.SendingApplicationName;
            txtSendingFacilityName.Text = m_currentRegistrySettings.SendingFacilityName;
            txtReceivingApplicationName.Text = m_currentRegistrySettings.ReceivingApplicationName;
            txtReceivingFacilityName.Text = m_currentRegistrySettings.ReceivingFacilityName;
            // Compared without case, so "d" also checks debugging. A value other than D, P or T
            // leaves all three unchecked, and ReadRegistrySettingsFromPage then keeps the old
            // ProcessingID.
            if (String.Compare(m_currentRegistrySettings.ProcessingID, "D", true) == 0)
            {
                rbnDebugging.Checked = true;
            }
            else if (String.Compare(m_currentRegistrySettings.ProcessingID, "P", true) == 0)
            {
                rbnProduction.Checked = true;
            }
            else if (String.Compare(m_currentRegistrySettings.ProcessingID, "T", true) == 0)
            {
                rbnTesting.Checked = true;
            }

            //====2. Record Type And Quantity====
            txtMaxNumberOfRecords.Text = m_currentRegistrySettings.LimitedRequestQuantity;
            ListItem item;
            // FindByText returns null when no item has that text, and IndexOf(null) is -1, so the
            // selection is cleared. The save side reads SelectedValue, so a code round-trips
            // unchanged only when the item's text equals its value.
            item = ddlRecordType.Items.FindByText(m_currentRegistrySettings.LimitedRequestQuantityCode);
            ddlRecordType.SelectedIndex = ddlRecordType.Items.IndexOf(item);
            txtRecordsTypeDesc.Text = m_currentRegistrySettings.LimitedRequestQuantityText;

            //====3. What Department Are They Requesting====
            txtDepartmentDataCode.Text = m_currentRegistrySettings.WhatDepartmentDataCodeText;

            //====4. Which Department==== 
            txtDepartmentTobeQuerried.Text = m_currentRegistrySettings.WhereSubjectFilter;

            //====5. Patient ID====
            txtPatientIdType.Text = m_currentRegistrySettings.PatientIDTypeOption;

            //====6. Provider ID====
            if (String.Compare(m_currentRegistrySettings.ProviderIDOption, "ExternalSystemXref", true) == 0)
            {
                rbXrefProviderId.Checked = true;
            }
            else if (String.Compare(m_currentRegistrySettings.ProviderIDOption, "NPI", true) == 0)
            {
                rbNpiProviderId.Checked = true;
            }
            else if (String.Compare(m_currentRegistrySettings.ProviderIDOption, "UPIN", true) == 0)
            {
                rbUpinProviderId.Checked = true;
            }
            else
            {
                // Any other value, including empty or null, selects the GalraNo option, which
                // ReadRegistrySettingsFromPage saves back as "GalraNoId".
                rbGalraNoProviderIdType.Checked = true;
            }

            //====7. Location Id====
            if (String.Compare(m_currentRegistrySettings.LocationIDOption, "ExternalSystemXref", true) == 0)
            {
                rbXrefLocationId.Checked = true;
            }
            else
            {
                // Anything but "ExternalSystemXref" (any case) selects the GalraNo location
                // option.
                rbGalraNoLocationId.Checked = true;
            }

            //====8. Encounter Id====
            if (String.Compare(m_currentRegistrySettings.EncounterIDOption, "ExternalSystemXref", true) == 0)
            {
                rbXrefEncounterId.Checked = true;
            }
            else if (String.Compare(m_currentRegistrySettings.EncounterIDOption, "EncounterNbr", true) == 0)
            {
                rbEncounterNumber.Checked = true;
            }
            else
            {
                rbGalraNoEncounterId.Checked = true;
            }

            //====9. Agent Transport Type ====
            if (m_currentRegistrySettings.AgentTransportType == Configuration.TransportType.HTTP)
            {
                rbTransportHTTP.Checked = true;
                // Anything other than exactly "1.0" selects HTTP 1.1, and any security value other
                // than "SSL3" (any case) selects TLS.
                if (m_currentRegistrySettings.HttpVersion == "1.0")
                {
                    rbHttpVersion10.Checked = true;
                }
                else
                {
                    rbHttpVersion11.Checked = true;
                }
                if (String.Compare(m_currentRegistrySettings.HttpSecurityProtocolType, "SSL3", true) == 0)
                {
                    rbHttpProtocolSsl3.Checked = true;
                }
                else
                {
                    rbHttpProtocolTLS.Checked = true;
                }
            }
            else if (m_currentRegistrySettings.AgentTransportType == Configuration.TransportType.Webservice)
            {
                // Web service transport leaves the HTTP version and protocol radios as they are; a
                // transport of neither kind checks no transport option.
                rbTransportWebService.Checked = true;
            }

            //====10. Url For Login ====
            txtUrl.Text = m_currentRegistrySettings.UrlForRegistryLogin;

            //====11. User Id and Password====
            txtIdentityKey.Text = m_currentRegistrySettings.IdentityKey;

            //===== Populate UserId grid viewer ===
            m_LoginInfos = m_currentRegistrySettings.LoginInfos;
            // The settings' own list is put in session, so grid edits act on it, and
            // ReadRegistrySettingsFromPage hands it back to the settings on postback.
            Session["m_LoginInfos"] = m_LoginInfos;

            BindGridView();
        }

        /// <summary>
        /// Does the reverse of ReadConfigurationSettingsIntoPage, mapping each control back to a
        /// settings value. It uses the same option strings, so a load followed by a save keeps
        /// them.
        /// </summary>
        private void ReadRegistrySettingsFromPage(ref RegistrySettingsHolder registrySettings)
        {
            //====1. HL7 Version Id and Application Names====
            registrySettings.VersionID = txtHL7VersionId.Text;
            registrySettings.SendingApplicationName = txtSendingApplicationName.Text;
            registrySettings.SendingFacilityName = txtSendingFacilityName.Text;
            registrySettings.ReceivingApplicationName = txtReceivingApplicationName.Text;
            registrySettings.ReceivingFacilityName = txtReceivingFacilityName.Text;
            if (rbnDebugging.Checked)
            {
                // If no processing radio is checked, ProcessingID keeps its previous value.
                registrySettings.ProcessingID = "D";
            }
            else if (rbnProduction.Checked)
            {
                registrySettings.ProcessingID = "P";
            }
            else if (rbnTesting.Checked)
            {
                registrySettings.ProcessingID = "T";
            }

            //====2. Record Type And Quantity====
            registrySettings.LimitedRequestQuantity = txtMaxNumberOfRecords.Text;
            registrySettings.LimitedRequestQuantityCode = ddlRecordType.SelectedValue;
            registrySettings.LimitedRequestQuantityText = txtRecordsTypeDesc.Text;

            //====3. What Department Are They Requesting====
            registrySettings.WhatDepartmentDataCodeText = txtDepartmentDataCode.Text;

            //====4. Which Department==== 
            registrySettings.WhereSubjectFilter = txtDepartmentTobeQuerried.Text;

            //====5. Patient ID====
            registrySettings.PatientIDTypeOption = txtPatientIdType.Text;

            //====6. Provider ID====
            if (rbXrefProviderId.Checked)
            {
                registrySettings.ProviderIDOption = "ExternalSystemXref";
            }
            else if (rbNpiProviderId.Checked)
            {
                registrySettings.ProviderIDOption = "NPI";
            }
            else if (rbUpinProviderId.Checked)
            {
                registrySettings.ProviderIDOption = "UPIN";
            }
            else
            {
                // "GalraNoId" is written whenever none of the three named provider options is
                // checked.
                registrySettings.ProviderIDOption = "GalraNoId";
            }

            //====7. Location Id====
            if (rbXrefLocationId.Checked)
            {
                registrySettings.LocationIDOption = "ExternalSystemXref";
            }
            else
            {
                registrySettings.LocationIDOption = "GalraNoId";
            }

            //====8. Encounter Id====
            if (rbXrefEncounterId.Checked)
            {
                registrySettings.EncounterIDOption = "ExternalSystemXref";
            }
            else if (rbEncounterNumber.Checked)
            {
                registrySettings.EncounterIDOption = "EncounterNbr";
            }
            else
            {
                registrySettings.EncounterIDOption = "GalraNoId";
            }
            
            //====9. Agent Transport Type ====
            if (rbTransportHTTP.Checked)
            {
                // From here on, sections write through the field rather than the parameter; in
                // Page_Load both refer to the same object.
                m_currentRegistrySettings.AgentTransportType = Configuration.TransportType.HTTP;
            }
            else
            {
                m_currentRegistrySettings.AgentTransportType = Configuration.TransportType.Webservice;
            }

            //====10. Url For Login ====
            m_currentRegistrySettings.UrlForRegistryLogin = txtUrl.Text;

            m_currentRegistrySettings.IdentityKey = txtIdentityKey.Text;

            // HTTP version and protocol are written whatever the transport, from whichever radio
            // is checked, with 1.1 and TLS as the fallbacks.
            if (rbHttpVersion10.Checked)
            {
                m_currentRegistrySettings.HttpVersion = "1.0";
            }
            else
            {
                m_currentRegistrySettings.HttpVersion = "1.1";
            }

            if (rbHttpProtocolSsl3.Checked)
            {
                m_currentRegistrySettings.HttpSecurityProtocolType = "SSL3";
            }
            else
            {
                m_currentRegistrySettings.HttpSecurityProtocolType = "TLS";
            }

            // Populate UserId grid viewer
            if (m_LoginInfos == null)
            {
                m_LoginInfos = (IList<LoginInfo>)Session["m_LoginInfos"];
            }
            // Links the settings to the current login list, so grid changes made in this request
            // or earlier ones are carried into the saved settings.
            m_currentRegistrySettings.LoginInfos = m_LoginInfos;
        }

        /// <summary>
        /// Rebuilds the grid from the login list; m_locations must already be loaded, which
        /// Page_Load does first.
        /// </summary>
        private void BindGridView()
        {
            if (m_LoginInfos == null)
            {
                m_LoginInfos = (IList<LoginInfo>)Session["m_LoginInfos"];
            }

            foreach (LoginInfo loginInfo in m_LoginInfos)
            {
                // Entries whose location is not in m_locations keep their current name, e.g. the
                // GUID text set on creation.
                if (m_locations.ContainsKey(loginInfo.LocationID))
                {
                    loginInfo.LocationName = m_locations[loginInfo.LocationID];
                }
            }

            // Rows are added in list order, so a grid row index equals the list position used by
            // the selection handlers.
            DataTable loginInfoHolder = new DataTable();
            loginInfoHolder.Columns.Add("LocationName");
            loginInfoHolder.Columns.Add("UserID");
            loginInfoHolder.Columns.Add("Password");
            foreach (LoginInfo li in m_LoginInfos)
            {
                loginInfoHolder.Rows.Add(li.LocationName, li.UserId, li.Password);
            }

            this.grvUserIdPwdList.DataSource = loginInfoHolder;
            this.grvUserIdPwdList.DataBind();
        }

        /// <summary>
        /// Fills m_locations and, only when the drop-down is empty, adds one item per location with
        /// the GUID as its value. When view state has already restored the items, they are not
        /// added again.
        /// </summary>
        private void LoadUserAndLocationData()
        {
            if (m_locations == null)
            {
                m_locations = DbAccess.GetListOfLocations();
            }
            if (ddlLocation.Items.Count == 0)
            {
                foreach (KeyValuePair<Guid, string> location in m_locations)
                {
                    var item = new ListItem();
                    item.Text = location.Value;
                    item.Value = location.Key.ToString();
                    this.ddlLocation.Items.Add(item);
                }
            }
        }

        /// <summary>
        /// Leaves ddlLocation's enabled state unchanged.
        /// </summary>
        private void ClearForm()
        {
            txtUserName.Text = String.Empty;
            txtPassword.Text = String.Empty;
            ddlLocation.SelectedIndex = -1;
        }
        #endregion //Private Methods
    }
}
