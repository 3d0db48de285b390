/*
 * Shows one medication renewal request in a Windows Forms window, together with its patient, its
 * pharmacy and the patient medications matched to each line item, as labels plus an HTML summary
 * in an embedded browser. The constructor prepares the shared data model and the controls. OnShown
 * fills the model from the database, stamps the request as read and saves it, then raises an
 * opened event. The respond, reject and approve paths stamp handled and response times, save the
 * model and optionally chart it in one transaction block, raise a handled event and close.
 * Forward, comment, save, print and task actions work on the same shared model, and WriteHTML
 * builds the markup for both the screen and printing.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Drawing;
using System.Windows.Forms;

using GalraNo.GaldaRel.Models;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Auditing;
using GalraNo.GaldaRel.Controls;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Medications;
using GalraNo.Core.ExceptionHandling;
using System.ComponentModel;
using System.IO;
using System.Xml;

namespace GalraNo.GaldaRel.UI
{
    /// <summary>
    /// The DesignerCategory attribute makes the designer treat the class as a form. All state lives
    /// in m_Data and a few flags. RequestId, and ShowDeleted or ReadOnlyMode when they are used,
    /// have to be set before the form loads, because OnLoad, PopulateDataModel and ObjectToForm
    /// read them only once.
    /// </summary>
    [System.ComponentModel.DesignerCategory("Form")]
    class frmMedicationRenewal : FormBase
    {
        #region Fields

        /// <summary>
        /// The one model every handler reads and writes. It is created in the constructor, filled
        /// by PopulateDataModel, and saved by the approve, reject, respond, forward and save
        /// handlers.
        /// </summary>
        MedicationRenewalDataModel m_Data;
        /// <summary>
        /// While this is true, m_btnForward_Click replaces any pending new note with a generated
        /// forward note and charts the request with AddToChartType.Forwarded inside the same
        /// transaction block.
        /// </summary>
        bool m_ChartForward = true;    //A flag that when set to true indicates we should chart the forwarded request.
        /// <summary>
        /// Only PopulateDataModel assigns it. OnLoad and OnShown close the form whenever it holds
        /// an exception.
        /// </summary>
        Exception m_FatalException;    //May contain an error from the load process.
        /// <summary>
        /// Filled from the respond dialog's selected encounter and passed to AddToChart. Until a
        /// response is accepted it stays empty, so approve and reject chart with an empty encounter
        /// id.
        /// </summary>
        string m_SelectedEnc = string.Empty;    //The encounter selected when responding.

        //For printing
        WebBrowser m_IE;

        //State variables
        bool m_ReadOnlyMode = false;    //Is the form read only?
        /// <summary>
        /// Set through the property or by the Open Chart button. The approve and respond paths
        /// check it after closing and then call FireReturnFromMedicationModule.
        /// </summary>
        bool m_FireReturnFromEvent = false; //Should we fire a return from event when we close?
        /// <summary>
        /// Read once, when PopulateDataModel runs, to choose FetchDeleted over Fetch.
        /// </summary>
        bool m_ShowDeleted = false;

        //The type of add to chart being done.
        AddToChartType m_AddToChartType;

        #endregion

        #region Methods

        /// <summary>
        /// Copies the localized not-found messages into the model so its fetch errors can carry
        /// them, and records the session's current provider and location. Any exception is logged
        /// without a dialog, which can leave the model without these settings.
        /// </summary>
        public frmMedicationRenewal()
        {
            try
            {
                InitializeComponent();

                m_Data = new MedicationRenewalDataModel();
                m_Data.RequestNotFoundMsg = this.m_sRequestNotFoundMsg.Value;
                m_Data.MedsNotFoundMsg = this.m_sMedsNotFound.Value;
                m_Data.PharmacyNotFoundMsg = this.m_sPharmacyNotFoundMsg.Value;
                m_Data.PatientNotFoundMsg = this.m_sPatientNotFoundMsg.Value;

                // Provider and location are taken at construction time. The enterprise, practice
                // and user are copied later, in OnShown.
                m_Data.EmrProviderId = Session.CurrentEmrProviderId;
                m_Data.EmrLocationId = Session.CurrentEmrLocationId;

                //Clear all the labels.
                this.m_lblPatientAddress.Text = string.Empty;
                this.m_lblPatientCityStateZip.Text = string.Empty;
                this.m_lblPatientDOB.Text = string.Empty;
                this.m_lblPatientHomePhone.Text = string.Empty;
                this.m_lblPatientName.Text = string.Empty;
                this.m_lblPatientWorkPhone.Text = string.Empty;

                // The pharmacy labels, both warning lines included, also start empty.
                // SetPharmacyWarnings fills them later, or ObjectToForm leaves them blank when
                // there is no pharmacy.
                this.m_lblPharmacyAddress.Text = string.Empty;
                this.m_lblPharmacyCityStateZip.Text = string.Empty;
                this.m_lblPharmacyName.Text = string.Empty;
                this.m_lblPharmacyPhone1.Text = string.Empty;
                this.m_lblPharmacyPhone2.Text = string.Empty;
                this.m_lblPharmacyWarning1.Text = string.Empty;
                this.m_lblPharmacyWarning2.Text = string.Empty;
            }
            catch (Exception ex)
            {
                // ShowGUI is switched off so the error is logged silently. It is not restored
                // here, so the switch stays off until another handler sets it.
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// ActiveStationID is set from RequestId before the base OnLoad runs, so the request id
        /// must already be assigned when the form loads.
        /// </summary>
        override protected void OnLoad(EventArgs e)
        {
            base.ActiveStationID = this.RequestId;
            base.OnLoad(e);

            if (m_FatalException != null)
                Close();
        }

        /// <summary>
        /// Copies the session's user, enterprise and practice ids into the model, then fetches and
        /// displays the data. Next it marks the request read by setting ReadWhen to the current UTC
        /// time and saving, and raises MedRenewalOpened. The base OnShown runs last, so handlers of
        /// Shown see a filled form. Any exception skips the remaining steps, the base call
        /// included, and is logged silently.
        /// </summary>
        override protected void OnShown(EventArgs e)
        {
            try
            {
                if (m_FatalException != null)
                    Close();

                // These are set before PopulateDataModel so the model already carries the user and
                // the enterprise and practice ids when it fetches.
                m_Data.CurrentUser = Session.CurrentUser;
                m_Data.EmrEnterpriseId = Session.CurrentEnterpriseEmrId;
                m_Data.EmrPracticeId = Session.CurrentPracticeEmrId;
                m_Data.NxPracticeId = Session.CurrentPractice.Id;

                //Fill the data.
                PopulateDataModel();

                //Mark the Medication Renewal Request as read before leaving the form, set Read date timestamp
                m_Data.CurrentRequest.ReadWhen = DateTime.UtcNow;
                // The read stamp is saved at once on its own connection, outside any transaction
                // block. Opening the request therefore records it as read even if the user then
                // cancels.
                using (ClientDatabaseConnection conn = new ClientDatabaseConnection())
                {
                    m_Data.CurrentRequest.Save(conn, Session.CurrentUser);
                }

                //Fire events
                GaldaRelEvents.MedRenewalOpened.Raise(this, new MedRenewalEventArgs(m_Data.CurrentRequest));

                // Raising the base Shown event only after the save and the event keeps Shown
                // subscribers from running against an unread, unfilled form.
                base.OnShown(e);
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Fetches either the deleted or the normal request data. The connection is disposed before
        /// ObjectToForm copies the model to the controls. On failure it stores the exception in
        /// m_FatalException, logs it silently, disables the form's top-level controls, restores the
        /// caller's ShowGUI value and shows the message in an error box.
        /// </summary>
        private void PopulateDataModel()
        {
            try
            {
                using (ClientDatabaseConnection conn = new ClientDatabaseConnection())
                {
                    if (m_ShowDeleted)
                    {
                        m_Data.FetchDeleted(conn);
                    }
                    else
                    {
                        m_Data.Fetch(conn);
                    }
                }
                ObjectToForm();
            }
            catch (Exception ex)
            {
                m_FatalException = ex;

                // The previous ShowGUI value is saved and restored so the silent logging here does
                // not change the setting for later handlers.
                bool showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
                // Disabling happens before the message box, so the form is already inert while the
                // error is shown.
                this.DisableEverything();
                ExceptionHandler.ShowGUI = showGUI;

                MessageBox.Show(ex.Message, GaldaRel.UI.Properties.Resources.General_Words_Error, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// The person ID of the patient that we should show.
        /// </summary>
        public string PersonId
        {
            // Setting the person id also sets ActiveStationID to it. OnLoad later overwrites
            // ActiveStationID with RequestId.
            get { return m_Data.PersonId; }
            set
            {
                m_Data.PersonId = value;
                ActiveStationID = value;
            }
        }

        /// <summary>
        /// The medication renewal request ID that we are to display.
        /// </summary>
        public string RequestId
        {
            // Stored only in the model. OnLoad also copies it into ActiveStationID.
            get { return m_Data.RequestId; }
            set { m_Data.RequestId = value; }
        }

        /// <summary>
        /// Should we fire a return from event when we close?
        /// </summary>
        public bool FireReturnFromEvent
        {
            get { return m_FireReturnFromEvent; }
            set { m_FireReturnFromEvent = value; }
        }

        /// <summary>
        /// Should deleted requests be fetched?
        /// </summary>
        public bool ShowDeleted
        {
            // PopulateDataModel reads this when OnShown runs, so changing it afterwards has no
            // effect on the loaded data.
            get { return m_ShowDeleted; }
            set { m_ShowDeleted = value; }
        }

        /// <summary>
        /// Disable all controls.
        /// </summary>
        private void DisableEverything()
        {
            // Only the form's direct children are visited. Nested controls stop responding because
            // their parent is disabled, but their own Enabled property stays true.
            foreach (Control c in this.Controls)
            {
                c.Enabled = false;
            }
        }

        /// <summary>
        /// Copies the fetched model onto the controls. The patient and pharmacy sections each check
        /// their own error: when there is one, its message appears in the name label and the other
        /// labels are blanked. The request text, category, recipient and proxy lines are filled
        /// every time. Then the HTML view is rebuilt and, in read-only mode, the input and reply
        /// controls are disabled. Failures are logged silently, which can leave the controls half
        /// filled.
        /// </summary>
        private void ObjectToForm()
        {
            bool foundEverything;
            string oneWarning = string.Empty;
            string twoWarning = string.Empty;

            try
            {
                //Check to make certain I found everything
                foundEverything = m_Data.PatientError == null;
                foundEverything = foundEverything && m_Data.PatientMedsError == null;
                foundEverything = foundEverything && m_Data.PharmacyError == null;

                //The text of the request.
                StringBuilder requestText = new StringBuilder();
                // The request box holds the local request time followed by a colon, then the
                // decoded reason on its own line, then a blank line.
                requestText.Append(UtilityFunctions.GetLocalDateTime(m_Data.CurrentRequest.RequestDate).ToString());
                requestText.AppendLine(":");
                requestText.AppendLine(m_Data.CurrentRequest.getDecodedReason());
                requestText.AppendLine();
                this.m_txtPatientsRequest.Text = requestText.ToString();


                //If there's a response, build its text.
                if(m_Data.CurrentRequest.ResponseDate.HasValue)
                {
                    requestText.Length = 0;
                    requestText.Append(UtilityFunctions.GetLocalDateTime(m_Data.CurrentRequest.ResponseDate).ToString());
                    requestText.AppendLine(":");
                    requestText.AppendLine(m_Data.CurrentRequest.RenewalResponse);
                    requestText.AppendLine();
                }

                //Build patient section of the UI
                requestText.Length = 0;
                // Patient labels are filled only when PatientError is null. The two address lines
                // are trimmed and joined by one space, and the city line reads "City, State, Zip"
                // with commas between all three parts.
                if (m_Data.PatientError == null)
                {
                    this.m_lblPatientName.Text = m_Data.Patient.BuildNameString();
                    this.m_lblPatientAddress.Text = m_Data.Patient.AddressLine1.Trim() + " " + m_Data.Patient.AddressLine2.Trim();
                    this.m_lblPatientCityStateZip.Text = m_Data.Patient.City + ", " + m_Data.Patient.State + ", " + m_Data.Patient.Zip;

                    // BirthDate is nullable, and a missing date shows "(unknown)" instead of a
                    // short date string.
                    if (m_Data.Patient.BirthDate == null)
                        this.m_lblPatientDOB.Text = "(unknown)";
                    else
                        this.m_lblPatientDOB.Text = m_Data.Patient.BirthDate.Value.ToShortDateString();

                    // Each phone is formatted and tagged (H) or (W). An empty number leaves the
                    // label as the constructor cleared it.
                    if (!string.IsNullOrEmpty(m_Data.Patient.HomePhone))
                        this.m_lblPatientHomePhone.Text = WinFormsUtility.FormatPhoneNumber(m_Data.Patient.HomePhone) + " (H)";

                    if (!string.IsNullOrEmpty(m_Data.Patient.WorkPhone))
                        this.m_lblPatientWorkPhone.Text = WinFormsUtility.FormatPhoneNumber(m_Data.Patient.WorkPhone) + " (W)";
                }
                else
                {
                    // The error message stands in for the name so the user can see why the
                    // patient's details are missing.
                    this.m_lblPatientName.Text = m_Data.PatientError.Message;

                    //Clear the rest
                    this.m_lblPatientAddress.Text = string.Empty;
                    this.m_lblPatientCityStateZip.Text = string.Empty;
                    this.m_lblPatientDOB.Text = string.Empty;
                    this.m_lblPatientHomePhone.Text = string.Empty;
                    this.m_lblPatientWorkPhone.Text = string.Empty;
                }

                // The model translates the routing subcategory and recipient ids into display
                // text. The proxy line stays blank when the request has no proxy person.
                this.m_lblCategory.Text = "Category: " + m_Data.TranslateSubCategory(m_Data.CurrentRequest.RoutingSubCategoryId);
                this.m_lblTo.Text = "To: " + m_Data.TranslateOnlineIdentity(m_Data.CurrentRequest.RoutingReceiptientId);
                this.m_lblProxyName.Text = (m_Data.ProxyPerson == null ? String.Empty : "Sent By : " + m_Data.ProxyPerson.FullName);

                //Build the pharmacy section.
                if (m_Data.PharmacyError == null && m_Data.CurrentPharmacy != null)
                {
                    // This branch needs both no pharmacy error and a non-null pharmacy. A null
                    // pharmacy without an error means the request named none, and the else branch
                    // then shows an empty name.
                    this.m_lblPharmacyName.Text = m_Data.CurrentPharmacy.Name;
                    this.m_lblPharmacyAddress.Text = m_Data.CurrentPharmacy.Address.AddressLine1;
                    this.m_lblPharmacyCityStateZip.Text = m_Data.CurrentPharmacy.Address.City + ", " + m_Data.CurrentPharmacy.Address.State + ", " + m_Data.CurrentPharmacy.Address.Zip;
                    if (!string.IsNullOrEmpty(m_Data.CurrentPharmacy.Phone))
                        this.m_lblPharmacyPhone1.Text = WinFormsUtility.FormatPhoneNumber(m_Data.CurrentPharmacy.Phone);
                    if (!string.IsNullOrEmpty(m_Data.CurrentPharmacy.AlternatePhone))
                        this.m_lblPharmacyPhone2.Text = WinFormsUtility.FormatPhoneNumber(m_Data.CurrentPharmacy.AlternatePhone);
                    // A pharmacy object that is not a PharmacyDefinition instance gets the
                    // not-on-master-list warning.
                    if (!(m_Data.CurrentPharmacy is PharmacyDefinition))
                        oneWarning = m_sPharmacyNotOnMasterList.Value;
                    // The not-preferred warning is suppressed when the patient has no preferred
                    // pharmacy or when GuidCompare finds the preferred id equal to the current
                    // pharmacy's id.
                    if (string.IsNullOrEmpty(m_Data.PreferredPharmacyId) || UtilityFunctions.GuidCompare(m_Data.CurrentPharmacy.Id, m_Data.PreferredPharmacyId))
                        twoWarning = string.Empty;
                    else
                        twoWarning = m_sPharmacyNotPreferred.Value;
                    this.SetPharmacyWarnings(oneWarning, twoWarning);
                }
                else
                {
                    // The warning labels are not touched on this path, so they keep the empty text
                    // set in the constructor and their icons keep their designer visibility.
                    if (m_Data.PharmacyError == null)
                        this.m_lblPharmacyName.Text = string.Empty;       //The requested Pharmacy Id was null.
                    else
                        this.m_lblPharmacyName.Text = m_Data.PharmacyError.Message;

                    //Clear the rest
                    this.m_lblPharmacyAddress.Text = string.Empty;
                    this.m_lblPharmacyCityStateZip.Text = string.Empty;
                    this.m_lblPharmacyPhone1.Text = string.Empty;
                    this.m_lblPharmacyPhone2.Text = string.Empty;
                }

                // The HTML view is rebuilt after the labels. It leaves out the patient and
                // pharmacy blocks, which the labels already show.
                RefreshWebBrowser();

                //Read only mode
                if (this.m_ReadOnlyMode)
                {
                    // Read-only mode disables input, replying and the Actions menu. The other
                    // toolbar buttons are left as they are.
                    this.m_txtPatientsRequest.Enabled = false;
                    this.m_chkAddToChart.Enabled = false;
                    this.m_btnRespond.Enabled = false;
                    this.m_btnSend.Enabled = false;
                    this.m_mnuActions.Enabled = false;
                }
            }
            catch (Exception ex)
            {
                // Errors here are logged without a dialog, so a failing section can leave the
                // labels before it filled and those after it empty.
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }
	
        /// <summary>
        /// Updates the web browser.
        /// </summary>
        private void RefreshWebBrowser()
        {
            // Renders WriteHTML into an in-memory string, indented and without an XML declaration,
            // and assigns the result to the browser's DocumentText. Flush is needed before reading
            // the StringWriter, because XmlWriter buffers its output.
            try
            {
                XmlWriterSettings settings = new XmlWriterSettings();
                settings.Indent = true;
                settings.OmitXmlDeclaration = true;

                TextWriter tw = new StringWriter();
                XmlWriter html = XmlWriter.Create(tw, settings);

                // false, false leaves out the patient and pharmacy sections, so the panel shows
                // only medications and history.
                WriteHTML(html, false, false);
                html.Flush();
                m_WebBrowser.DocumentText = tw.ToString();
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Packs the two warnings so the first label is filled before the second. If one is empty,
        /// two moves up to the first line and the second is cleared. For example, one empty and two
        /// "not preferred" gives line one "not preferred" and line two empty, while both set keeps
        /// their order. Each info icon is visible only when its label has text.
        /// </summary>
        private void SetPharmacyWarnings(string one, string two)
        {
            try
            {
                this.m_lblPharmacyWarning1.Text = string.IsNullOrEmpty(one) ? two : one;
                this.m_lblPharmacyWarning2.Text = string.IsNullOrEmpty(one) ? string.Empty : two;
                this.m_picInfo.Visible = !string.IsNullOrEmpty(this.m_lblPharmacyWarning1.Text);
                this.m_picInfo2.Visible = !string.IsNullOrEmpty(this.m_lblPharmacyWarning2.Text);
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }
        #endregion

        #region Button handlers

        /// <summary>
        /// Closes without saving anything further. The read stamp saved in OnShown remains.
        /// </summary>
        void m_btnCancel_Click(object sender, EventArgs e)
        {
            Close();
        }

        /// <summary>
        /// Delegates to the menu handler so the button and the menu item share one approve path.
        /// </summary>
        private void m_btnApproveN_Click(object sender, EventArgs e)
        {
            m_mnuApproveN_Click(sender, e);
        }

        /// <summary>
        /// Stamps HandledWhen and ResponseDate with the current UTC time. It then saves the model
        /// and, when Add to chart is checked, charts it on the same connection inside one
        /// transaction block, reaching Complete only after both calls return. Next it raises the
        /// handled event, closes, and fires the return-from event if requested. On an error the
        /// message is shown and the form stays open.
        /// </summary>
        void m_mnuApproveN_Click(object sender, EventArgs e)
        {
            try
            {
                // Unlike reject, approve overwrites any HandledWhen that was already set.
                m_Data.CurrentRequest.HandledWhen = DateTime.UtcNow;
                m_Data.CurrentRequest.ResponseDate = DateTime.UtcNow;

                //Save ourselves.
                using (ClientDatabaseConnection conn = new ClientDatabaseConnection())
                {
                    using (TransactionalBlock trans = new TransactionalBlock(conn))
                    {
                        // The third argument is true on the approve, reject and respond paths and
                        // false on forward and plain save.
                        m_Data.Save(conn, Session.CurrentUser, true);
                        if (m_chkAddToChart.Checked)
                            m_Data.AddToChart(conn, m_AddToChartType, m_SelectedEnc);
                        trans.Complete();
                    }
                }

                // fire a notification that we successfully took care of the request.
                GaldaRelEvents.MedRenewalReqHandled.Raise(this, new MedRenewalEventArgs(m_Data.CurrentRequest));

                // The form closes before FireReturnFromMedicationModule, so the return happens
                // after this window is gone.
                Close();

                if (m_FireReturnFromEvent)
                    GaldaRelServices.FireReturnFromMedicationModule();
            }
            catch (Exception ex)
            {
                // ShowGUI is set to true so the user sees the failure. It is not restored
                // afterwards.
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// The menu's cancel item closes the form just like the Cancel button.
        /// </summary>
        void m_mnuCancel_Click(object sender, EventArgs e)
        {
            Close();
        }

        #region Reject All request
        /// <summary>
        /// Disables the controls and repaints at once so they look disabled during the save.
        /// HandledWhen keeps any earlier value, while ResponseDate is stamped now every time. It
        /// then saves and optionally charts like approve, raises the handled event and closes, but
        /// it never fires the return-from event. If an exception occurs, the error is shown and the
        /// controls remain disabled.
        /// </summary>
        void m_btnRejectAll_Click(object sender, EventArgs e)
        {
            try
            {
                this.DisableEverything();
                // Refresh forces an immediate repaint. The save that follows runs on the UI thread
                // and would otherwise hold up painting of the disabled state.
                this.Refresh();

                if (!m_Data.CurrentRequest.HandledWhen.HasValue)
                    m_Data.CurrentRequest.HandledWhen = DateTime.UtcNow;
                m_Data.CurrentRequest.ResponseDate = DateTime.UtcNow;

                //Save ourselves.
                using (ClientDatabaseConnection conn = new ClientDatabaseConnection())
                {
                    using (TransactionalBlock trans = new TransactionalBlock(conn))
                    {
                        m_Data.Save(conn, Session.CurrentUser, true);
                        if (m_chkAddToChart.Checked)
                            m_Data.AddToChart(conn, m_AddToChartType, m_SelectedEnc);
                        trans.Complete();
                    }
                }

                // fire a notification that we successfully took care of the request.
                GaldaRelEvents.MedRenewalReqHandled.Raise(this, new MedRenewalEventArgs(m_Data.CurrentRequest));

                Close();                
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// The menu item routes to the button handler, so both share one reject path.
        /// </summary>
        void m_mnuRejectAll_Click(object sender, EventArgs e)
        {
            m_btnRejectAll_Click(sender, e);
        }

        #endregion

        /// <summary>
        /// Is this form in read only mode?
        /// </summary>
        public bool ReadOnlyMode
        {
            // Read only by ObjectToForm during OnShown, so the value has to be set before the form
            // is shown to take effect.
            get { return m_ReadOnlyMode; }
            set { m_ReadOnlyMode = value; }
        }

        /// <summary>
        /// A to do item has been requested for this request.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void m_btnAddToDoTask_Click(object sender, EventArgs e)
        {
            // Builds a task for the request. The description starts as the fixed title, is
            // replaced by the request's own text when that can be produced, and is cut to at most
            // 1000 characters. The task is linked to the patient when the request has a PatientId
            // and is created with no patient otherwise.
            string patientID = null;
            string title = "Patient Portal Prescription Renewal";
            string defaultDescription = "Patient Portal Prescription Renewal";

            try
            {
                if (!string.IsNullOrEmpty(m_Data.CurrentRequest.PatientId))
                    patientID = m_Data.CurrentRequest.PatientId;

                //Try to write my current request to  a string.
                try
                {
                    // Any failure while turning the request into text is swallowed, and the
                    // default description is kept.
                    using (ClientDatabaseConnection conn = new ClientDatabaseConnection())
                    {
                        defaultDescription = m_Data.CurrentRequest.ToString(conn);
                    }
                }
                catch { }
                // For example, a 1500-character text keeps its first 1000 characters, and shorter
                // text is left unchanged.
                if (defaultDescription.Length > 1000)
                    defaultDescription = defaultDescription.Substring(0, 1000);

                if (string.IsNullOrEmpty(patientID))
                    GaldaRelServices.CreateNewTask(null, title, "977e81e6-3d29-4b6b-ad10-e57a9bd75981", defaultDescription, false);
                else
                    GaldaRelServices.CreateNewTask(new string[] { patientID }, title, "977e81e6-3d29-4b6b-ad10-e57a9bd75981", defaultDescription, false);
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Go to this patents medication page.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void m_btnOpenChart_Click(object sender, EventArgs e)
        {
            // Without a PatientId the click does nothing. Otherwise it sets m_FireReturnFromEvent,
            // so a later approve or respond fires the return event, and calls
            // FireGoToMedicationModule with the patient id.
            try
            {
                if (!string.IsNullOrEmpty(m_Data.CurrentRequest.PatientId))
                {
                    m_FireReturnFromEvent = true;
                    GaldaRelServices.FireGoToMedicationModule(m_Data.CurrentRequest.PatientId);
                }

            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Opens the forward dialog preloaded with a formatted description, the request id, the
        /// notes thread and any pending new note. On OK, with m_ChartForward set, a generated note
        /// naming the chosen recipient replaces the dialog's NewNote. The request is then
        /// reassigned to the chosen principal and marked unread, and the note, the model and the
        /// Forwarded chart entry are saved in one transaction block before the form closes. Cancel
        /// leaves everything untouched.
        /// </summary>
        private void m_btnForward_Click(object sender, EventArgs e)
        {
            try
            {
                using (frmForwardItem frmToDoTaskRouting = Factory.CreateInstance<frmForwardItem>())
                {
                    // A null form from the factory makes the click do nothing.
                    if (frmToDoTaskRouting != null)
                    {
                        string messageData;

                        // The localized format receives the line item count, last name and first
                        // name as arguments 0, 1 and 2, in that order.
                        messageData = String.Format(this.m_sRequestForRenewalOfNRxs.Value,
                            this.m_Data.CurrentRequest.LineItems.Count, this.m_Data.CurrentRequest.PatientLastName, this.m_Data.CurrentRequest.PatientFirstName);

                        frmToDoTaskRouting.Icon = this.Icon;
                        frmToDoTaskRouting.ItemDescription = messageData;
                        frmToDoTaskRouting.ItemId = this.m_Data.CurrentRequest.Id;
                        frmToDoTaskRouting.Thread = m_Data.CurrentRequest.Notes;
                        if (m_Data.NewNote != null)
                            frmToDoTaskRouting.NewNote = m_Data.NewNote;

                        if (WinFormsUtility.ShowFormModal(frmToDoTaskRouting) == DialogResult.OK)
                        {
                            if (m_ChartForward)
                            {
                                GaldaRelObjectNote note = new GaldaRelObjectNote();
                                note.CreatedBy = Session.CurrentUser.Id;
                                note.CreatedByFirstName = Session.CurrentUser.Person.FirstName;
                                note.CreatedByLastName = Session.CurrentUser.Person.LastName;
                                note.CreateTimeStamp = DateTime.UtcNow;
                                note.IsDirty = true;
                                note.ModifiedBy = Session.CurrentUser.Id;
                                note.ModifyTimeStamp = note.CreateTimeStamp;
                                note.ObjectId = m_Data.CurrentRequest.Id;

                                // The note text prefers the recipient's display name, falls back
                                // to its id, and otherwise only says the item was forwarded.
                                if (!string.IsNullOrEmpty(frmToDoTaskRouting.SelectedPrincipalName))
                                    note.Text = string.Format("(Forwarded this item to user {0})", frmToDoTaskRouting.SelectedPrincipalName);
                                else if (!string.IsNullOrEmpty(frmToDoTaskRouting.SelectedPrincipal))
                                    note.Text = string.Format("(Forwarded this item to user with Id {0})", frmToDoTaskRouting.SelectedPrincipal);
                                else
                                    note.Text = string.Format("(Forwarded this item)");

                                note.Type = GaldaRelObjectNoteTypes.Text;

                                frmToDoTaskRouting.NewNote = note;
                            }

                            m_Data.CurrentRequest.AssignedTo = frmToDoTaskRouting.SelectedPrincipal;
                            m_Data.CurrentRequest.AssignedToType = frmToDoTaskRouting.SelectedPrincipalType;
                            // ReadWhen is cleared, undoing the read stamp that OnShown saved when
                            // the form opened.
                            m_Data.CurrentRequest.ReadWhen = null;

                            using (ClientDatabaseConnection conn = new ClientDatabaseConnection())
                            {
                                using (TransactionalBlock t = new TransactionalBlock(conn))
                                {
                                    // The note and the model are saved on the same connection
                                    // inside one transaction block, and the note goes first.
                                    if (frmToDoTaskRouting.NewNote != null)
                                        frmToDoTaskRouting.NewNote.Save(conn, Session.CurrentUser);                               
                                    m_Data.Save(conn, Session.CurrentUser, false);
                                    if (m_ChartForward)
                                    {
                                        //Chart the forwarded request.
                                        PatientChartManager chartManager = new PatientChartManager(conn);
                                        MedRenewalTransCollection renewalRequests = new MedRenewalTransCollection();
                                        // Notes are sorted newest first before the request is
                                        // charted.
                                        m_Data.CurrentRequest.Notes.SortByCreateTimeStamp(System.ComponentModel.ListSortDirection.Descending);                                       
                                        renewalRequests.Add(m_Data.CurrentRequest);
                                        // The single request is wrapped in a one-item collection
                                        // because ChartMedRenewal takes a collection. The
                                        // encounter argument is empty.
                                        chartManager.ChartMedRenewal(conn, renewalRequests, AddToChartType.Forwarded,string.Empty);
                                    }
                                    t.Complete();
                                }
                            }                           
                            this.Close();
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // The previous ShowGUI value is restored after the error has been shown.
                bool oldShowGui = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
                ExceptionHandler.ShowGUI = oldShowGui;
            }
        }

        /// <summary>
        /// The text in the new comment box changed.  Creates the new note if there is none yet.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void m_rtfNewComment_TextChanged(object sender, EventArgs e)
        {
            // Creates a pending note only the first time the text changes, and later changes leave
            // it alone. The note gets a new GUID id and points at RequestId, and its text is not
            // filled here.
            try
            {
                if (m_Data.NewNote == null)
                {
                    GaldaRelObjectNote note = new GaldaRelObjectNote();
                    note.CreatedByFirstName = Session.CurrentUser.Person.FirstName;
                    note.CreatedByLastName = Session.CurrentUser.Person.LastName;
                    note.Id = Guid.NewGuid().ToString();
                    note.ObjectId = m_Data.RequestId;
                    note.Type = GaldaRelObjectNoteTypes.Text;
                    m_Data.NewNote = note;
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Write HTML data the HTML output for a medication renewal request.
        /// </summary>
        /// <param name="html"></param>
        /// <param name="includePatient"></param>
        /// <param name="includePharmacy"></param>
        private void WriteHTML(XmlWriter html, bool includePatient, bool includePharmacy)
        {
              // count numbers every line item from 0, matched or not, for the LineItem_n anchors.
              // The method writes one complete html element with an inline style block and a body.
              // The patient and pharmacy sections are optional, while the medications table and
              // the history of notes are always written. Errors are logged silently.
              int count = 0;

            try
            {
                html.WriteStartElement("html");
                
                //HTML styles
                html.WriteStartElement("head");
                html.WriteElementString("title", "Patient Portal Prescription Renewal Request");
                html.WriteStartElement("style");
                html.WriteString("body {");
                html.WriteString("font-family: Arial; font-size: xx-small");
                html.WriteString("}\n");
                html.WriteString("table {");
                html.WriteString("font-family: Arial; font-size: xx-small");
                html.WriteString("}");
                html.WriteEndElement();
                html.WriteEndElement();

                //HTML body
                html.WriteStartElement("body");

                // Only the print path passes true here. The block reads the model's Patient
                // directly.
                if (includePatient)
                {
                    html.WriteStartElement("p");
                    html.WriteStartElement("div");
                    html.WriteAttributeString("style", "font-weight: bold; font-size: x-small");
                    html.WriteString("Patient");
                    html.WriteStartElement("hr");
                    html.WriteAttributeString("align", "left");
                    html.WriteAttributeString("width", "90%");
                    html.WriteEndElement();

                    html.WriteStartElement("table");
                    
                    html.WriteStartElement("tr");
                    html.WriteElementString("td", m_Data.Patient.BuildNameString());
                    html.WriteEndElement();

                    html.WriteStartElement("tr");
                    html.WriteStartElement("td");
                    html.WriteAttributeString("width", "150");
                    // The 150-wide first cell holds the built address and the second the formatted
                    // home phone. The next row pairs "City, State Zip", with no comma before the
                    // zip, with the work phone.
                    html.WriteString(m_Data.Patient.BuildAddressString());
                    html.WriteEndElement();
                    html.WriteElementString("td", WinFormsUtility.FormatPhoneNumber(m_Data.Patient.HomePhone));
                    html.WriteEndElement();
                    
                    html.WriteStartElement("tr");
                    html.WriteStartElement("td");
                    html.WriteString(m_Data.Patient.City);
                    html.WriteString(", ");
                    html.WriteString(m_Data.Patient.State);
                    html.WriteString(" ");
                    html.WriteString(m_Data.Patient.Zip);
                    html.WriteEndElement();
                    html.WriteElementString("td", WinFormsUtility.FormatPhoneNumber(m_Data.Patient.WorkPhone));
                    html.WriteEndElement();

                    // These three end calls close the table, the div and the p in that order. In
                    // the patient section the div wraps both the heading rule and the table.
                    html.WriteEndElement(); //table
                    html.WriteEndElement(); //div
                    html.WriteEndElement();
                }

                if (includePharmacy)
                {
                    html.WriteStartElement("p");
                    html.WriteStartElement("div");
                    html.WriteAttributeString("style", "font-weight: bold; font-size: x-small");
                    html.WriteString("Pharmacy");
                    html.WriteStartElement("hr");
                    html.WriteAttributeString("align", "left");
                    html.WriteAttributeString("width", "90%");
                    html.WriteEndElement();
                    // In the pharmacy section the heading div closes before the table, and the
                    // table sits in a p of its own.
                    html.WriteEndElement();

                    html.WriteStartElement("p");
                    html.WriteStartElement("table");
                    // A null pharmacy produces a single "Unknown" row instead of name, address and
                    // phone rows.
                    if(m_Data.CurrentPharmacy == null)
                    {
                        html.WriteStartElement("tr");
                        html.WriteElementString("td", "Unknown");
                        html.WriteEndElement();
                    }
                    else
                    {
                        html.WriteStartElement("tr");
                        html.WriteElementString("td", m_Data.CurrentPharmacy.Name);
                        html.WriteEndElement();

                        html.WriteStartElement("tr");
                        html.WriteStartElement("td");
                        html.WriteAttributeString("width", "150");

                        html.WriteString(m_Data.CurrentPharmacy.Address.AddressLine1);
                        html.WriteEndElement();
                        html.WriteStartElement("td");
                        html.WriteString(WinFormsUtility.FormatPhoneNumber(m_Data.CurrentPharmacy.Phone));
                        html.WriteEndElement();
                        html.WriteEndElement();

                        html.WriteStartElement("tr");
                        html.WriteStartElement("td");
                        html.WriteAttributeString("width", "150");
                        html.WriteString(m_Data.CurrentPharmacy.Address.City);
                        html.WriteString(", ");
                        html.WriteString(m_Data.CurrentPharmacy.Address.State);
                        html.WriteString(" ");
                        html.WriteString(m_Data.CurrentPharmacy.Address.Zip);
                        html.WriteEndElement();
                        html.WriteStartElement("td");
                        html.WriteString(WinFormsUtility.FormatPhoneNumber(m_Data.CurrentPharmacy.AlternatePhone));
                        html.WriteEndElement();

                        html.WriteEndElement();
                    }
                    // These close the pharmacy table and its p.
                    html.WriteEndElement();
                    html.WriteEndElement();

                }

                // The Medications heading and its rule are written on every render, whichever
                // sections were included above.
                html.WriteStartElement("div");
                html.WriteAttributeString("style", "font-weight: bold; font-size: x-small");
                html.WriteString("Medications");
                html.WriteStartElement("hr");
                html.WriteAttributeString("align", "left");
                html.WriteAttributeString("width", "90%");
                html.WriteEndElement();
                html.WriteEndElement();

                // The header row is bold and underlined and has seven columns with fixed widths.
                html.WriteStartElement("p");
                html.WriteStartElement("table");
                html.WriteStartElement("tr");
                html.WriteAttributeString("style", "font-weight: bold; text-decoration: underline");
                html.WriteStartElement("td");
                html.WriteAttributeString("width", "300");
                html.WriteString("Medication");
                html.WriteEndElement();

                html.WriteStartElement("td");
                html.WriteAttributeString("width", "200");
                html.WriteString("Dose");
                html.WriteEndElement();

                html.WriteStartElement("td");
                html.WriteAttributeString("width", "100");
                html.WriteString("Requested");
                html.WriteEndElement();

                html.WriteStartElement("td");
                html.WriteAttributeString("width", "100");
                html.WriteString("Started");
                html.WriteEndElement();

                html.WriteStartElement("td");
                html.WriteAttributeString("width", "100");
                html.WriteString("Refills");
                html.WriteEndElement();
                
                html.WriteStartElement("td");
                html.WriteAttributeString("width", "100");
                html.WriteString("Prescribing Provider");
                html.WriteEndElement();

                html.WriteStartElement("td");
                html.WriteAttributeString("width", "100");
                html.WriteString("Status");
                html.WriteEndElement();

                html.WriteEndElement();

                // Rows follow the request's line items in order. The matching PatientMedication is
                // looked up in CurrentPatientMeds using the line item itself as the key.
                foreach(MedicationRenewalLineItem item in m_Data.CurrentRequest.LineItems)
                {
                    if (m_Data.CurrentPatientMeds.ContainsKey(item))
                    {
                        PatientMedication med = m_Data.CurrentPatientMeds[item];
                        html.WriteStartElement("tr");

                        // An empty named anchor in each row marks the item's position. For
                        // example, the third line item gets LineItem_2.
                        html.WriteStartElement("a");
                        html.WriteAttributeString("name", string.Format("LineItem_{0}",count.ToString()));
                        html.WriteEndElement();

                        html.WriteStartElement("td");
                        // A medication is shown plainly only when it is not deleted and has either
                        // no stop date or a stop date now or later. Deleted medications, and those
                        // whose stop date has passed, show in red with " (Inactive)". For example,
                        // a stop date of yesterday counts as inactive.
                        if (med.IsDeleted)
                        {
                            html.WriteAttributeString("style", "color: red;");
                            html.WriteString(med.BuildFullNameString() + " (Inactive)");
                        }
                        else if (!med.StopDate.HasValue || (med.StopDate.HasValue && (DateTime.Compare(med.StopDate.Value, DateTime.Now) >= 0 && !med.IsDeleted)))
                        {
                            html.WriteString(med.BuildFullNameString());
                        }
                        else
                        {
                            html.WriteAttributeString("style", "color: red;");
                            html.WriteString(med.BuildFullNameString() + " (Inactive)");
                        }
                        html.WriteEndElement();
                        
                        html.WriteStartElement("td");
                        html.WriteString(med.BuildDoseString());
                        html.WriteEndElement();

                        html.WriteStartElement("td");
                        // The Requested column repeats the request date on every row and stays
                        // empty when the request has no date.
                        if (m_Data.CurrentRequest.RequestDate.HasValue)
                            html.WriteString(m_Data.CurrentRequest.RequestDate.Value.ToShortDateString());
                        html.WriteEndElement();

                        html.WriteStartElement("td");
                        if (med.StartDate.HasValue)
                            html.WriteString(med.StartDate.Value.ToShortDateString());
                        html.WriteEndElement();

                        html.WriteStartElement("td");
                        html.WriteString(med.RxRefills.ToString());
                        html.WriteEndElement();

                        html.WriteStartElement("td");
                        // The name is first + " " + last. When both parts are empty or blank, the
                        // trim leaves nothing and "Provider not on file" is shown.
                        string providerName = item.ProviderFirstName + " " + item.ProviderLastName;
                        if (providerName.Trim().Length == 0)
                            providerName = "Provider not on file";
                        html.WriteString(providerName);
                        html.WriteEndElement();

                        html.WriteStartElement("td");
                        // Any status other than Approved or Denied is reported as Pending.
                        if (item.Status == MedicationRenewalItemStatus.Approved)
                            html.WriteString("Approved");
                        else if (item.Status == MedicationRenewalItemStatus.Denied)
                            html.WriteString("Denied");
                        else
                            html.WriteString("Pending");
                        html.WriteEndElement();

                        html.WriteEndElement();
                    }
                    else
                    {
                        // Unmatched items still get an anchor and a red row, so the numbering
                        // stays aligned with the line items.
                        html.WriteStartElement("tr");
                        html.WriteAttributeString("style", "color:red");

                        html.WriteStartElement("a");
                        html.WriteAttributeString("name", string.Format("LineItem_{0}", count.ToString()));
                        html.WriteEndElement();

                        html.WriteStartElement("td");
                        html.WriteString("Unable to locate the requested patient medication in the system");
                        html.WriteEndElement();
                        html.WriteStartElement("td");
                        html.WriteString(string.Empty);
                        html.WriteEndElement();
                        html.WriteStartElement("td");
                        if (m_Data.CurrentRequest.RequestDate.HasValue)
                            html.WriteString(m_Data.CurrentRequest.RequestDate.Value.ToShortDateString());
                        html.WriteEndElement();
                        html.WriteStartElement("td");
                        html.WriteString(string.Empty);
                        html.WriteEndElement();
                        html.WriteStartElement("td");
                        html.WriteString(string.Empty);
                        html.WriteEndElement();
                        html.WriteStartElement("td");
                        html.WriteString(string.Empty);
                        html.WriteEndElement();

                        html.WriteEndElement();
                    }
                    // count rises on both branches, matched or not.
                    count++;
                }

                // These close the medications table and its p.
                html.WriteEndElement();
                html.WriteEndElement();

                html.WriteStartElement("div");
                html.WriteAttributeString("style", "font-weight: bold; font-size: x-small");
                html.WriteString("History");
                html.WriteStartElement("hr");
                html.WriteAttributeString("align", "left");
                html.WriteAttributeString("width", "90%");
                html.WriteEndElement();
                html.WriteEndElement();

                //Write the thread out 
                if (m_Data.CurrentRequest.Notes != null)
                {
                    // Notes appear in the collection's current order, each in its own p, and each
                    // note writes its own markup. Respond sorts the notes newest first, and Add
                    // Comment inserts at the front.
                    foreach (GaldaRelObjectNote note in m_Data.CurrentRequest.Notes)
                    {
                        html.WriteStartElement("p");
                        note.WriteHTML(html);

                        html.WriteEndElement();
                    }
                }
                // These close the body and the html elements.
                html.WriteEndElement();
                html.WriteEndElement();
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

    /// <summary>
    /// Opens the comment dialog with Workflow responses, passing the session and the patient as
    /// response variables. On OK a text note for the request goes to the front of the notes, the
    /// HTML view is refreshed to show it, and Save is enabled. Nothing is written to the database
    /// here. The note lives in the model until Save or another saving action runs.
    /// </summary>
    private void m_btnAddComment_Click(object sender, EventArgs e)
    {
        try
        {
            GaldaRelObjectNote note;
            using (frmEnterComment commentForm = Factory.CreateInstance<frmEnterComment>())
            {
                if (commentForm != null)
                {
                    commentForm.Icon = Icon;
                    commentForm.DefaultResponseCategory = GalraNo.GaldaRel.Practice.DefaultResponseCategory.Workflow;
                    commentForm.AddResponsesVariables(new object[] { Session, m_Data.Patient });

                    if (WinFormsUtility.ShowFormModal(commentForm, this) == DialogResult.OK)
                    {
                        note = new GaldaRelObjectNote();
                        note.ObjectId = m_Data.CurrentRequest.Id;
                        note.Text = commentForm.CommentText;
                        note.Type = GaldaRelObjectNoteTypes.Text;
                        note.CreatedByFirstName = Session.CurrentUser.Person.FirstName;
                        note.CreatedByLastName = Session.CurrentUser.Person.LastName;
                        // Inserting at index 0 puts the new comment at the top of the history.
                        m_Data.CurrentRequest.Notes.Insert(0, note);

                        RefreshWebBrowser();
                        SetDirty(true);
                    }
                }
            }
        }
        catch (Exception ex)
        {
            bool oldShowGui = ExceptionHandler.ShowGUI;
            ExceptionHandler.ShowGUI = true;
            ExceptionHandler.HandleException(ex);
            ExceptionHandler.ShowGUI = oldShowGui;
        }
    }
    #endregion

    /// <summary>
    /// Unsaved changes are tracked only through the Save button's Enabled state.
    /// </summary>
    private void SetDirty(bool value)
    {
        m_btnSave.Enabled = value;
    }

    /// <summary>
    /// Saves the model with false as the third argument, on its own connection and without a
    /// transaction block, then disables Save again. If the save throws, Save stays enabled so the
    /// user can retry.
    /// </summary>
    private void m_btnSave_Click(object sender, EventArgs e)
    {
try
{
        using (ClientDatabaseConnection conn = new ClientDatabaseConnection())
        {
            m_Data.Save(conn, Session.CurrentUser, false);
        }
        m_btnSave.Enabled = false;
}
catch (Exception ex)
{
    bool oldShowGui = ExceptionHandler.ShowGUI;
    ExceptionHandler.ShowGUI = true;
    ExceptionHandler.HandleException(ex);
    ExceptionHandler.ShowGUI = oldShowGui;
}
    }

    /// <summary>
    /// Opens the respond dialog with the patient, the request and the matched medications. On OK it
    /// stamps HandledWhen and ResponseDate, stores the reply text, encounter and chart type, and
    /// adds the reply as a note with the notes sorted newest first. It then saves and optionally
    /// charts in one transaction block, audits each matched medication, raises the handled event,
    /// closes, and may fire the return event. The outer finally resets the cursor on every path,
    /// including errors and Cancel.
    /// </summary>
    private void m_btnRespond_Click(object sender, EventArgs e)
    {
        try
        {
            try
            {
            using (frmMedRespondToPatient respondForm = Factory.CreateInstance<frmMedRespondToPatient>())
            {
                if (respondForm != null)
                {
                        respondForm.Patient = m_Data.Patient;
                        respondForm.Request = m_Data.CurrentRequest;
                        respondForm.PatientMeds = this.m_Data.CurrentPatientMeds;

                        if (WinFormsUtility.ShowFormModal(respondForm, this) == DialogResult.OK)
                        {
                            m_Data.CurrentRequest.HandledWhen = DateTime.UtcNow;
                            m_Data.CurrentRequest.ResponseDate = DateTime.UtcNow;
                            m_Data.CurrentRequest.RenewalResponse = respondForm.ReplyText;

                            // The encounter and chart type picked in the dialog are kept in fields
                            // so AddToChart below can use them.
                            m_SelectedEnc = respondForm.SelectedEncId; // To store selected encounter
                            m_AddToChartType = respondForm.SelectedAddToChart;

                        // Notifying the client we are responding.
                            GaldaRelObjectNote note = new GaldaRelObjectNote();
                            note.CreatedBy = Session.CurrentUser.Id;
                            note.CreatedByFirstName = Session.CurrentUser.Person.FirstName;
                            note.CreatedByLastName = Session.CurrentUser.Person.LastName;
                            note.CreateTimeStamp = DateTime.UtcNow;
                            note.IsDirty = true;
                            note.ModifiedBy = Session.CurrentUser.Id;
                            note.ModifyTimeStamp = note.CreateTimeStamp;
                            note.ObjectId = m_Data.CurrentRequest.Id;
                            note.Text = respondForm.ReplyText;
                            note.Type = GaldaRelObjectNoteTypes.Text;
                            m_Data.CurrentRequest.Notes.Add(note);
                            // Sorting after Add moves the reply to the top of the history.
                            m_Data.CurrentRequest.Notes.SortByCreateTimeStamp(System.ComponentModel.ListSortDirection.Descending);
                            // The wait cursor covers the save and the auditing, and the finally
                            // below restores the default cursor.
                            Cursor.Current = Cursors.WaitCursor;
                            //Save ourselves.
                        using (ClientDatabaseConnection conn = new ClientDatabaseConnection())
                        {
                            using (TransactionalBlock trans = new TransactionalBlock(conn))
                            {
                                 m_Data.Save(conn, Session.CurrentUser, true);
                                 if (m_chkAddToChart.Checked)
                                     m_Data.AddToChart(conn, m_AddToChartType, m_SelectedEnc);
                                // Auditing runs after Complete but still inside both using blocks.
                                // Line items without a matched medication are not audited.
                                trans.Complete();
    //Audit Med Renewal Request Responded for each line item
                                    foreach (MedicationRenewalLineItem item in m_Data.CurrentRequest.LineItems)
                                    {
                                        if (m_Data.CurrentPatientMeds.ContainsKey(item))
                                        {
                                            PatientMedication med = m_Data.CurrentPatientMeds[item];
                                            // Each audit entry carries the medication id, the
                                            // patient's person id, and the display names of the
                                            // patient and the medication.
                                            GalraNo.GaldaRel.Auditing.Audit.GetInstance().MedicationRenewalRequestResponded (med.Id, m_Data.Patient.PersonId, m_Data.Patient.BuildNameString(), med.BuildFullNameString());
                                        }
                                    }
                                }
                            }
                            // fire a notification that we successfully took care of the request.
                            GaldaRelEvents.MedRenewalReqHandled.Raise(this, new MedRenewalEventArgs(m_Data.CurrentRequest));

                            Close();

                            if (m_FireReturnFromEvent)
                                GaldaRelServices.FireReturnFromMedicationModule();
                        }
                }
            }
            }
            catch (Exception ex)
            {
                bool oldShowGui = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
                ExceptionHandler.ShowGUI = oldShowGui;
            }
        }
        finally
        {
            Cursor.Current = Cursors.Default;
        }
    }

    /// <summary>
    /// Renders the full HTML, patient and pharmacy included, into a string and loads it into a
    /// second, off-screen WebBrowser. The Navigated handler opens the print dialog once the loaded
    /// document has a title.
    /// </summary>
    private void m_btnPrint_Click(object sender, EventArgs e)
    {
        try
        {
            TextWriter tw = new StringWriter();
            XmlWriterSettings settings = new XmlWriterSettings();
            settings.OmitXmlDeclaration = true;
            settings.Indent = true;

            XmlWriter xml = XmlWriter.Create(tw, settings);
                WriteHTML(xml, true, true);
            xml.Flush();

            // The print browser is created on first use and kept in m_IE for later prints.
            if (m_IE == null)
            {
                m_IE = new WebBrowser();
            }
            m_IE.Navigate(string.Empty);
            m_IE.Navigated += new WebBrowserNavigatedEventHandler(m_IE_Navigated);
            m_IE.DocumentText = tw.ToString();
        }
        catch (Exception ex)
        {
            bool oldShowGui = ExceptionHandler.ShowGUI;
            ExceptionHandler.ShowGUI = true;
            ExceptionHandler.HandleException(ex);
            ExceptionHandler.ShowGUI = oldShowGui;
        }
    }

    void m_IE_Navigated(object sender, WebBrowserNavigatedEventArgs e)
    {
        try
        {
            // Navigations whose document has no title are ignored. The generated HTML has a title
            // element, so its load passes this check, and the handler removes itself before
            // printing.
            if (!string.IsNullOrEmpty(m_IE.DocumentTitle))
            {
                // Removing through a new delegate instance works because delegate equality
                // compares the target and the method.
                m_IE.Navigated -= new WebBrowserNavigatedEventHandler(m_IE_Navigated);
                ((WebBrowser)sender).ShowPrintDialog();
            }
        }
        catch (Exception ex)
        {
            ExceptionHandler.ShowGUI = false;
            ExceptionHandler.HandleException(ex);
        }
    }

    /// <summary>
    /// Disposes the designer's components container before the base disposal.
    /// </summary>
    protected override void Dispose(bool disposing)
    {
        if (disposing && (components != null))
        {
            components.Dispose();
        }
        base.Dispose(disposing);
    }

    private System.ComponentModel.IContainer components;
    private System.Windows.Forms.Panel m_pnlBottom;
    private System.Windows.Forms.Panel m_pnlFill;
    private System.Windows.Forms.GroupBox m_pnlPatientInfo;
    private System.Windows.Forms.Label m_lblPatientAddress;
    private System.Windows.Forms.Label m_lblPatientName;
    private System.Windows.Forms.Label m_lblPatientDOB;
    private System.Windows.Forms.Label m_lblPatientCityStateZip;
    private System.Windows.Forms.Label m_lblPatientHomePhone;
    private System.Windows.Forms.Label m_lblPatientWorkPhone;
    private System.Windows.Forms.GroupBox m_pnlPharmacyInfo;
    private System.Windows.Forms.Label m_lblPharmacyName;
    private System.Windows.Forms.Label m_lblPharmacyPhone2;
    private System.Windows.Forms.Label m_lblPharmacyPhone1;
    private System.Windows.Forms.Label m_lblPharmacyCityStateZip;
    private System.Windows.Forms.Label m_lblPharmacyAddress;
    /// <summary>
    /// The localizable strings are components whose Value is read at runtime, and
    /// resources.ApplyResources fills their text in InitializeComponent.
    /// </summary>
    private GalraNo.GaldaRel.UI.LocalizableString m_sRejectAll;
    private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
    private GalraNo.GaldaRel.UI.LocalizableString m_sRequestNotFoundMsg;
    private GalraNo.GaldaRel.UI.LocalizableString m_sErrorPatientDetails;
    private GalraNo.GaldaRel.UI.LocalizableString m_sMedsNotFound;
    private GalraNo.GaldaRel.UI.LocalizableString m_sPharmacyNotFoundMsg;
    private GalraNo.GaldaRel.UI.LocalizableString m_sPatientNotFoundMsg;
    private GalraNo.GaldaRel.UI.LocalizableString m_sWillBeAddedToChart;
    private GalraNo.GaldaRel.UI.LocalizableString m_sWontBeAddedToChart;
    /// <summary>
    /// Starts checked. Approve, reject and respond chart the request only while this box is
    /// checked.
    /// </summary>
    private System.Windows.Forms.CheckBox m_chkAddToChart;
    private System.Windows.Forms.Label m_lblPharmacyWarning2;
    private System.Windows.Forms.Label m_lblPharmacyWarning1;
    private GalraNo.GaldaRel.UI.LocalizableString m_sPharmacyNotPreferred;
    private GalraNo.GaldaRel.UI.LocalizableString m_sPharmacyNotOnMasterList;
    private System.Windows.Forms.PictureBox m_picInfo;
    private System.Windows.Forms.ToolStripContainer toolStripContainer1;
    private System.Windows.Forms.ToolStrip m_GoToChartToolbar;
    private System.Windows.Forms.ToolStripButton m_btnAddToDoTask;
    private System.Windows.Forms.ToolStripButton m_btnOpenChart;
    private System.Windows.Forms.MenuStrip menuStrip1;
    private System.Windows.Forms.ToolStripMenuItem m_mnuActions;
    private System.Windows.Forms.ToolStripMenuItem m_mnuCancel;
    private System.Windows.Forms.Button m_btnCancel;
    private System.Windows.Forms.ToolStripButton m_btnForward;
    private System.Windows.Forms.TextBox m_txtPatientsRequest;
    private System.Windows.Forms.PictureBox m_picInfo2;
    /// <summary>
    /// The format string used by Forward. It takes the item count, last name and first name.
    /// </summary>
    private GalraNo.GaldaRel.UI.LocalizableString m_sRequestForRenewalOfNRxs;
    /// <summary>
    /// Displays the HTML from RefreshWebBrowser, with the browser's context menu turned off.
    /// </summary>
    private System.Windows.Forms.WebBrowser m_WebBrowser;
    private System.Windows.Forms.Panel panel1;
    private System.Windows.Forms.Button m_btnRespond;
    private System.Windows.Forms.Button m_btnAddComment;
    private System.Windows.Forms.ToolStripButton m_btnSave;
    private System.Windows.Forms.ToolStripButton m_btnPrint;
    private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
    private System.Windows.Forms.SplitContainer splitContainer1;
    private System.Windows.Forms.ToolStripMenuItem m_mnuAddComment;
    private System.Windows.Forms.ToolStripMenuItem m_mnuRespondToPatient;
    private System.Windows.Forms.Label m_lblCategory;
    private System.Windows.Forms.Label m_lblTo;
    private System.Windows.Forms.Label m_lblProxyName;
    /// <summary>
    /// The toolbar's Send and Comment buttons reuse the respond and add-comment handlers.
    /// </summary>
    private System.Windows.Forms.ToolStripButton m_btnSend;
    private System.Windows.Forms.ToolStripButton m_btnComment;
    private System.Windows.Forms.ToolStripSeparator toolStripSeparator3;

    /// <summary>
    /// Builds the controls, applies the localized resources and wires the click handlers. Several
    /// entries share handlers: Send, Respond and Respond to Patient all call m_btnRespond_Click,
    /// while Comment and both Add Comment entries call m_btnAddComment_Click. It runs first in the
    /// constructor, so the localized strings have values before the constructor copies them into
    /// the model.
    /// </summary>
    void InitializeComponent()
    {
        System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmMedicationRenewal));
        this.toolStripContainer1 = new System.Windows.Forms.ToolStripContainer();
        this.m_pnlFill = new System.Windows.Forms.Panel();
        this.splitContainer1 = new System.Windows.Forms.SplitContainer();
        this.m_pnlPatientInfo = new System.Windows.Forms.GroupBox();
        this.m_lblProxyName = new System.Windows.Forms.Label();
        this.m_lblCategory = new System.Windows.Forms.Label();
        this.m_lblTo = new System.Windows.Forms.Label();
        this.m_txtPatientsRequest = new System.Windows.Forms.TextBox();
        this.m_lblPatientWorkPhone = new System.Windows.Forms.Label();
        this.m_lblPatientHomePhone = new System.Windows.Forms.Label();
        this.m_lblPatientDOB = new System.Windows.Forms.Label();
        this.m_lblPatientCityStateZip = new System.Windows.Forms.Label();
        this.m_lblPatientAddress = new System.Windows.Forms.Label();
        this.m_lblPatientName = new System.Windows.Forms.Label();
        this.m_pnlPharmacyInfo = new System.Windows.Forms.GroupBox();
        this.m_picInfo2 = new System.Windows.Forms.PictureBox();
        this.m_picInfo = new System.Windows.Forms.PictureBox();
        this.m_lblPharmacyWarning2 = new System.Windows.Forms.Label();
        this.m_lblPharmacyPhone2 = new System.Windows.Forms.Label();
        this.m_lblPharmacyPhone1 = new System.Windows.Forms.Label();
        this.m_lblPharmacyWarning1 = new System.Windows.Forms.Label();
        this.m_lblPharmacyCityStateZip = new System.Windows.Forms.Label();
        this.m_lblPharmacyAddress = new System.Windows.Forms.Label();
        this.m_lblPharmacyName = new System.Windows.Forms.Label();
        this.panel1 = new System.Windows.Forms.Panel();
        this.m_WebBrowser = new System.Windows.Forms.WebBrowser();
        this.m_pnlBottom = new System.Windows.Forms.Panel();
        this.m_btnAddComment = new System.Windows.Forms.Button();
        this.m_btnRespond = new System.Windows.Forms.Button();
        this.m_btnCancel = new System.Windows.Forms.Button();
        this.m_chkAddToChart = new System.Windows.Forms.CheckBox();
        this.m_GoToChartToolbar = new System.Windows.Forms.ToolStrip();
        this.m_btnSend = new System.Windows.Forms.ToolStripButton();
        this.m_btnComment = new System.Windows.Forms.ToolStripButton();
        this.toolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
        this.m_btnSave = new System.Windows.Forms.ToolStripButton();
        this.m_btnPrint = new System.Windows.Forms.ToolStripButton();
        this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
        this.m_btnForward = new System.Windows.Forms.ToolStripButton();
        this.m_btnAddToDoTask = new System.Windows.Forms.ToolStripButton();
        this.m_btnOpenChart = new System.Windows.Forms.ToolStripButton();
        this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
        this.m_sRejectAll = new GalraNo.GaldaRel.UI.LocalizableString();
        this.m_sRequestNotFoundMsg = new GalraNo.GaldaRel.UI.LocalizableString();
        this.m_sErrorPatientDetails = new GalraNo.GaldaRel.UI.LocalizableString();
        this.m_sMedsNotFound = new GalraNo.GaldaRel.UI.LocalizableString();
        this.m_sPharmacyNotFoundMsg = new GalraNo.GaldaRel.UI.LocalizableString();
        this.m_sPatientNotFoundMsg = new GalraNo.GaldaRel.UI.LocalizableString();
        this.m_sWillBeAddedToChart = new GalraNo.GaldaRel.UI.LocalizableString();
        this.m_sWontBeAddedToChart = new GalraNo.GaldaRel.UI.LocalizableString();
        this.m_sPharmacyNotPreferred = new GalraNo.GaldaRel.UI.LocalizableString();
        this.m_sPharmacyNotOnMasterList = new GalraNo.GaldaRel.UI.LocalizableString();
        this.menuStrip1 = new System.Windows.Forms.MenuStrip();
        this.m_mnuActions = new System.Windows.Forms.ToolStripMenuItem();
        this.m_mnuAddComment = new System.Windows.Forms.ToolStripMenuItem();
        this.m_mnuRespondToPatient = new System.Windows.Forms.ToolStripMenuItem();
        this.m_mnuCancel = new System.Windows.Forms.ToolStripMenuItem();
        this.m_sRequestForRenewalOfNRxs = new GalraNo.GaldaRel.UI.LocalizableString();
        this.toolStripContainer1.ContentPanel.SuspendLayout();
        this.toolStripContainer1.TopToolStripPanel.SuspendLayout();
        this.toolStripContainer1.SuspendLayout();
        this.m_pnlFill.SuspendLayout();
        this.splitContainer1.Panel1.SuspendLayout();
        this.splitContainer1.Panel2.SuspendLayout();
        this.splitContainer1.SuspendLayout();
        this.m_pnlPatientInfo.SuspendLayout();
        this.m_pnlPharmacyInfo.SuspendLayout();
        ((System.ComponentModel.ISupportInitialize)(this.m_picInfo2)).BeginInit();
        ((System.ComponentModel.ISupportInitialize)(this.m_picInfo)).BeginInit();
        this.panel1.SuspendLayout();
        this.m_pnlBottom.SuspendLayout();
        this.m_GoToChartToolbar.SuspendLayout();
        this.menuStrip1.SuspendLayout();
        this.SuspendLayout();
        this.toolStripContainer1.BottomToolStripPanelVisible = false;
        // 
        // toolStripContainer1.ContentPanel
        // 
        this.toolStripContainer1.ContentPanel.Controls.Add(this.m_pnlFill);
        this.toolStripContainer1.ContentPanel.Controls.Add(this.m_pnlBottom);
        resources.ApplyResources(this.toolStripContainer1.ContentPanel, "toolStripContainer1.ContentPanel");
        resources.ApplyResources(this.toolStripContainer1, "toolStripContainer1");
        this.toolStripContainer1.LeftToolStripPanelVisible = false;
        this.toolStripContainer1.Name = "toolStripContainer1";
        this.toolStripContainer1.RightToolStripPanelVisible = false;
        // 
        // toolStripContainer1.TopToolStripPanel
        // 
        this.toolStripContainer1.TopToolStripPanel.Controls.Add(this.m_GoToChartToolbar);
        // 
        // m_pnlFill
        // 
        resources.ApplyResources(this.m_pnlFill, "m_pnlFill");
        this.m_pnlFill.Controls.Add(this.splitContainer1);
        this.m_pnlFill.Controls.Add(this.panel1);
        this.m_pnlFill.Name = "m_pnlFill";
        // 
        // splitContainer1
        // 
        resources.ApplyResources(this.splitContainer1, "splitContainer1");
        this.splitContainer1.Name = "splitContainer1";
        // 
        // splitContainer1.Panel1
        // 
        resources.ApplyResources(this.splitContainer1.Panel1, "splitContainer1.Panel1");
        this.splitContainer1.Panel1.Controls.Add(this.m_pnlPatientInfo);
        // 
        // splitContainer1.Panel2
        // 
        resources.ApplyResources(this.splitContainer1.Panel2, "splitContainer1.Panel2");
        this.splitContainer1.Panel2.Controls.Add(this.m_pnlPharmacyInfo);
        // 
        // m_pnlPatientInfo
        // 
        this.m_pnlPatientInfo.Controls.Add(this.m_lblProxyName);
        this.m_pnlPatientInfo.Controls.Add(this.m_lblCategory);
        this.m_pnlPatientInfo.Controls.Add(this.m_lblTo);
        this.m_pnlPatientInfo.Controls.Add(this.m_txtPatientsRequest);
        this.m_pnlPatientInfo.Controls.Add(this.m_lblPatientWorkPhone);
        this.m_pnlPatientInfo.Controls.Add(this.m_lblPatientHomePhone);
        this.m_pnlPatientInfo.Controls.Add(this.m_lblPatientDOB);
        this.m_pnlPatientInfo.Controls.Add(this.m_lblPatientCityStateZip);
        this.m_pnlPatientInfo.Controls.Add(this.m_lblPatientAddress);
        this.m_pnlPatientInfo.Controls.Add(this.m_lblPatientName);
        resources.ApplyResources(this.m_pnlPatientInfo, "m_pnlPatientInfo");
        this.m_pnlPatientInfo.Name = "m_pnlPatientInfo";
        this.m_pnlPatientInfo.TabStop = false;
        // 
        // m_lblProxyName
        // 
        resources.ApplyResources(this.m_lblProxyName, "m_lblProxyName");
        this.m_lblProxyName.Name = "m_lblProxyName";
        // 
        // m_lblCategory
        // 
        resources.ApplyResources(this.m_lblCategory, "m_lblCategory");
        this.m_lblCategory.Name = "m_lblCategory";
        // 
        // m_lblTo
        // 
        resources.ApplyResources(this.m_lblTo, "m_lblTo");
        this.m_lblTo.Name = "m_lblTo";
        // 
        // m_txtPatientsRequest
        // 
        resources.ApplyResources(this.m_txtPatientsRequest, "m_txtPatientsRequest");
        this.m_txtPatientsRequest.BackColor = System.Drawing.SystemColors.Control;
        this.m_txtPatientsRequest.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
        this.m_txtPatientsRequest.Name = "m_txtPatientsRequest";
        this.m_txtPatientsRequest.ReadOnly = true;
        this.m_txtPatientsRequest.TabStop = false;
        // 
        // m_lblPatientWorkPhone
        // 
        this.m_lblPatientWorkPhone.AutoEllipsis = true;
        resources.ApplyResources(this.m_lblPatientWorkPhone, "m_lblPatientWorkPhone");
        this.m_lblPatientWorkPhone.Name = "m_lblPatientWorkPhone";
        // 
        // m_lblPatientHomePhone
        // 
        this.m_lblPatientHomePhone.AutoEllipsis = true;
        resources.ApplyResources(this.m_lblPatientHomePhone, "m_lblPatientHomePhone");
        this.m_lblPatientHomePhone.Name = "m_lblPatientHomePhone";
        // 
        // m_lblPatientDOB
        // 
        resources.ApplyResources(this.m_lblPatientDOB, "m_lblPatientDOB");
        this.m_lblPatientDOB.Name = "m_lblPatientDOB";
        // 
        // m_lblPatientCityStateZip
        // 
        this.m_lblPatientCityStateZip.AutoEllipsis = true;
        resources.ApplyResources(this.m_lblPatientCityStateZip, "m_lblPatientCityStateZip");
        this.m_lblPatientCityStateZip.Name = "m_lblPatientCityStateZip";
        // 
        // m_lblPatientAddress
        // 
        this.m_lblPatientAddress.AutoEllipsis = true;
        resources.ApplyResources(this.m_lblPatientAddress, "m_lblPatientAddress");
        this.m_lblPatientAddress.Name = "m_lblPatientAddress";
        // 
        // m_lblPatientName
        // 
        resources.ApplyResources(this.m_lblPatientName, "m_lblPatientName");
        this.m_lblPatientName.Name = "m_lblPatientName";
        // 
        // m_pnlPharmacyInfo
        // 
        this.m_pnlPharmacyInfo.Controls.Add(this.m_picInfo2);
        this.m_pnlPharmacyInfo.Controls.Add(this.m_picInfo);
        this.m_pnlPharmacyInfo.Controls.Add(this.m_lblPharmacyWarning2);
        this.m_pnlPharmacyInfo.Controls.Add(this.m_lblPharmacyPhone2);
        this.m_pnlPharmacyInfo.Controls.Add(this.m_lblPharmacyPhone1);
        this.m_pnlPharmacyInfo.Controls.Add(this.m_lblPharmacyWarning1);
        this.m_pnlPharmacyInfo.Controls.Add(this.m_lblPharmacyCityStateZip);
        this.m_pnlPharmacyInfo.Controls.Add(this.m_lblPharmacyAddress);
        this.m_pnlPharmacyInfo.Controls.Add(this.m_lblPharmacyName);
        resources.ApplyResources(this.m_pnlPharmacyInfo, "m_pnlPharmacyInfo");
        this.m_pnlPharmacyInfo.Name = "m_pnlPharmacyInfo";
        this.m_pnlPharmacyInfo.TabStop = false;
        // 
        // m_picInfo2
        // 
        this.m_picInfo2.Image = global::GalraNo.GaldaRel.UI.Properties.Resources.imgInfo_24x24;
        resources.ApplyResources(this.m_picInfo2, "m_picInfo2");
        this.m_picInfo2.Name = "m_picInfo2";
        this.m_picInfo2.TabStop = false;
        // 
        // m_picInfo
        // 
        this.m_picInfo.Image = global::GalraNo.GaldaRel.UI.Properties.Resources.imgInfo_24x24;
        resources.ApplyResources(this.m_picInfo, "m_picInfo");
        this.m_picInfo.Name = "m_picInfo";
        this.m_picInfo.TabStop = false;
        // 
        // m_lblPharmacyWarning2
        // 
        resources.ApplyResources(this.m_lblPharmacyWarning2, "m_lblPharmacyWarning2");
        this.m_lblPharmacyWarning2.Name = "m_lblPharmacyWarning2";
        // 
        // m_lblPharmacyPhone2
        // 
        resources.ApplyResources(this.m_lblPharmacyPhone2, "m_lblPharmacyPhone2");
        this.m_lblPharmacyPhone2.AutoEllipsis = true;
        this.m_lblPharmacyPhone2.Name = "m_lblPharmacyPhone2";
        // 
        // m_lblPharmacyPhone1
        // 
        resources.ApplyResources(this.m_lblPharmacyPhone1, "m_lblPharmacyPhone1");
        this.m_lblPharmacyPhone1.AutoEllipsis = true;
        this.m_lblPharmacyPhone1.Name = "m_lblPharmacyPhone1";
        // 
        // m_lblPharmacyWarning1
        // 
        resources.ApplyResources(this.m_lblPharmacyWarning1, "m_lblPharmacyWarning1");
        this.m_lblPharmacyWarning1.Name = "m_lblPharmacyWarning1";
        // 
        // m_lblPharmacyCityStateZip
        // 
        this.m_lblPharmacyCityStateZip.AutoEllipsis = true;
        resources.ApplyResources(this.m_lblPharmacyCityStateZip, "m_lblPharmacyCityStateZip");
        this.m_lblPharmacyCityStateZip.Name = "m_lblPharmacyCityStateZip";
        // 
        // m_lblPharmacyAddress
        // 
        this.m_lblPharmacyAddress.AutoEllipsis = true;
        resources.ApplyResources(this.m_lblPharmacyAddress, "m_lblPharmacyAddress");
        this.m_lblPharmacyAddress.Name = "m_lblPharmacyAddress";
        // 
        // m_lblPharmacyName
        // 
        resources.ApplyResources(this.m_lblPharmacyName, "m_lblPharmacyName");
        this.m_lblPharmacyName.Name = "m_lblPharmacyName";
        // 
        // panel1
        // 
        resources.ApplyResources(this.panel1, "panel1");
        this.panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
        this.panel1.Controls.Add(this.m_WebBrowser);
        this.panel1.Name = "panel1";
        // 
        // m_WebBrowser
        // 
        resources.ApplyResources(this.m_WebBrowser, "m_WebBrowser");
        this.m_WebBrowser.IsWebBrowserContextMenuEnabled = false;
        this.m_WebBrowser.MinimumSize = new System.Drawing.Size(20, 20);
        this.m_WebBrowser.Name = "m_WebBrowser";
        // 
        // m_pnlBottom
        // 
        this.m_pnlBottom.Controls.Add(this.m_btnAddComment);
        this.m_pnlBottom.Controls.Add(this.m_btnRespond);
        this.m_pnlBottom.Controls.Add(this.m_btnCancel);
        this.m_pnlBottom.Controls.Add(this.m_chkAddToChart);
        resources.ApplyResources(this.m_pnlBottom, "m_pnlBottom");
        this.m_pnlBottom.Name = "m_pnlBottom";
        // 
        // m_btnAddComment
        // 
        resources.ApplyResources(this.m_btnAddComment, "m_btnAddComment");
        this.m_btnAddComment.Name = "m_btnAddComment";
        this.m_btnAddComment.UseVisualStyleBackColor = true;
        this.m_btnAddComment.Click += new System.EventHandler(this.m_btnAddComment_Click);
        // 
        // m_btnRespond
        // 
        resources.ApplyResources(this.m_btnRespond, "m_btnRespond");
        this.m_btnRespond.DialogResult = System.Windows.Forms.DialogResult.Cancel;
        this.m_btnRespond.Name = "m_btnRespond";
        this.m_btnRespond.UseVisualStyleBackColor = true;
        this.m_btnRespond.Click += new System.EventHandler(this.m_btnRespond_Click);
        // 
        // m_btnCancel
        // 
        resources.ApplyResources(this.m_btnCancel, "m_btnCancel");
        this.m_btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
        this.m_btnCancel.Name = "m_btnCancel";
        this.m_btnCancel.UseVisualStyleBackColor = true;
        this.m_btnCancel.Click += new System.EventHandler(this.m_btnCancel_Click);
        // 
        // m_chkAddToChart
        // 
        resources.ApplyResources(this.m_chkAddToChart, "m_chkAddToChart");
        this.m_chkAddToChart.Checked = true;
        this.m_chkAddToChart.CheckState = System.Windows.Forms.CheckState.Checked;
        this.m_chkAddToChart.Name = "m_chkAddToChart";
        this.m_chkAddToChart.UseVisualStyleBackColor = true;
        // 
        // m_GoToChartToolbar
        // 
        resources.ApplyResources(this.m_GoToChartToolbar, "m_GoToChartToolbar");
        this.m_GoToChartToolbar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
        this.m_GoToChartToolbar.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_btnSend,
            this.m_btnComment,
            this.toolStripSeparator3,
            this.m_btnSave,
            this.m_btnPrint,
            this.toolStripSeparator2,
            this.m_btnForward,
            this.m_btnAddToDoTask,
            this.m_btnOpenChart});
        this.m_GoToChartToolbar.Name = "m_GoToChartToolbar";
        // 
        // m_btnSend
        // 
        resources.ApplyResources(this.m_btnSend, "m_btnSend");
        this.m_btnSend.Image = global::GalraNo.GaldaRel.UI.Properties.Resources.imgSendMsg_16x16;
        this.m_btnSend.Name = "m_btnSend";
        this.m_btnSend.Click += new System.EventHandler(this.m_btnRespond_Click);
        // 
        // m_btnComment
        // 
        resources.ApplyResources(this.m_btnComment, "m_btnComment");
        this.m_btnComment.Image = global::GalraNo.GaldaRel.UI.Properties.Resources.imgFile_16x16;
        this.m_btnComment.Name = "m_btnComment";
        this.m_btnComment.Click += new System.EventHandler(this.m_btnAddComment_Click);
        // 
        // toolStripSeparator3
        // 
        this.toolStripSeparator3.Name = "toolStripSeparator3";
        resources.ApplyResources(this.toolStripSeparator3, "toolStripSeparator3");
        // 
        // m_btnSave
        // 
        resources.ApplyResources(this.m_btnSave, "m_btnSave");
        this.m_btnSave.Image = global::GalraNo.GaldaRel.UI.Properties.Resources.imgSave_16x16;
        this.m_btnSave.Name = "m_btnSave";
        this.m_btnSave.Click += new System.EventHandler(this.m_btnSave_Click);
        // 
        // m_btnPrint
        // 
        resources.ApplyResources(this.m_btnPrint, "m_btnPrint");
        this.m_btnPrint.Image = global::GalraNo.GaldaRel.UI.Properties.Resources.imgPrint_16x16;
        this.m_btnPrint.Name = "m_btnPrint";
        this.m_btnPrint.Click += new System.EventHandler(this.m_btnPrint_Click);
        // 
        // toolStripSeparator2
        // 
        this.toolStripSeparator2.Name = "toolStripSeparator2";
        resources.ApplyResources(this.toolStripSeparator2, "toolStripSeparator2");
        // 
        // m_btnForward
        // 
        resources.ApplyResources(this.m_btnForward, "m_btnForward");
        this.m_btnForward.Image = global::GalraNo.GaldaRel.UI.Properties.Resources.imgForward_16x16;
        this.m_btnForward.Name = "m_btnForward";
        this.m_btnForward.Click += new System.EventHandler(this.m_btnForward_Click);
        // 
        // m_btnAddToDoTask
        // 
        resources.ApplyResources(this.m_btnAddToDoTask, "m_btnAddToDoTask");
        this.m_btnAddToDoTask.Name = "m_btnAddToDoTask";
        this.m_btnAddToDoTask.Click += new System.EventHandler(this.m_btnAddToDoTask_Click);
        // 
        // m_btnOpenChart
        // 
        resources.ApplyResources(this.m_btnOpenChart, "m_btnOpenChart");
        this.m_btnOpenChart.Image = global::GalraNo.GaldaRel.UI.Properties.Resources.imgFolder_Open_16x16;
        this.m_btnOpenChart.Name = "m_btnOpenChart";
        this.m_btnOpenChart.Click += new System.EventHandler(this.m_btnOpenChart_Click);
        // 
        // toolStripSeparator1
        // 
        this.toolStripSeparator1.Name = "toolStripSeparator1";
        resources.ApplyResources(this.toolStripSeparator1, "toolStripSeparator1");
        // 
        // m_sRejectAll
        // 
        this.m_sRejectAll.Description = null;
        resources.ApplyResources(this.m_sRejectAll, "m_sRejectAll");
        // 
        // m_sRequestNotFoundMsg
        // 
        this.m_sRequestNotFoundMsg.Description = null;
        resources.ApplyResources(this.m_sRequestNotFoundMsg, "m_sRequestNotFoundMsg");
        // 
        // m_sErrorPatientDetails
        // 
        this.m_sErrorPatientDetails.Description = null;
        resources.ApplyResources(this.m_sErrorPatientDetails, "m_sErrorPatientDetails");
        // 
        // m_sMedsNotFound
        // 
        this.m_sMedsNotFound.Description = null;
        resources.ApplyResources(this.m_sMedsNotFound, "m_sMedsNotFound");
        // 
        // m_sPharmacyNotFoundMsg
        // 
        this.m_sPharmacyNotFoundMsg.Description = null;
        resources.ApplyResources(this.m_sPharmacyNotFoundMsg, "m_sPharmacyNotFoundMsg");
        // 
        // m_sPatientNotFoundMsg
        // 
        this.m_sPatientNotFoundMsg.Description = null;
        resources.ApplyResources(this.m_sPatientNotFoundMsg, "m_sPatientNotFoundMsg");
        // 
        // m_sWillBeAddedToChart
        // 
        this.m_sWillBeAddedToChart.Description = null;
        resources.ApplyResources(this.m_sWillBeAddedToChart, "m_sWillBeAddedToChart");
        // 
        // m_sWontBeAddedToChart
        // 
        this.m_sWontBeAddedToChart.Description = null;
        resources.ApplyResources(this.m_sWontBeAddedToChart, "m_sWontBeAddedToChart");
        // 
        // m_sPharmacyNotPreferred
        // 
        this.m_sPharmacyNotPreferred.Description = null;
        resources.ApplyResources(this.m_sPharmacyNotPreferred, "m_sPharmacyNotPreferred");
        // 
        // m_sPharmacyNotOnMasterList
        // 
        this.m_sPharmacyNotOnMasterList.Description = null;
        resources.ApplyResources(this.m_sPharmacyNotOnMasterList, "m_sPharmacyNotOnMasterList");
        // 
        // menuStrip1
        // 
        this.menuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_mnuActions});
        resources.ApplyResources(this.menuStrip1, "menuStrip1");
        this.menuStrip1.Name = "menuStrip1";
        // 
        // m_mnuActions
        // 
        this.m_mnuActions.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_mnuAddComment,
            this.m_mnuRespondToPatient,
            this.m_mnuCancel});
        this.m_mnuActions.Name = "m_mnuActions";
        resources.ApplyResources(this.m_mnuActions, "m_mnuActions");
        // 
        // m_mnuAddComment
        // 
        this.m_mnuAddComment.Name = "m_mnuAddComment";
        resources.ApplyResources(this.m_mnuAddComment, "m_mnuAddComment");
        this.m_mnuAddComment.Click += new System.EventHandler(this.m_btnAddComment_Click);
        // 
        // m_mnuRespondToPatient
        // 
        this.m_mnuRespondToPatient.Name = "m_mnuRespondToPatient";
        resources.ApplyResources(this.m_mnuRespondToPatient, "m_mnuRespondToPatient");
        this.m_mnuRespondToPatient.Click += new System.EventHandler(this.m_btnRespond_Click);
        // 
        // m_mnuCancel
        // 
        this.m_mnuCancel.Name = "m_mnuCancel";
        resources.ApplyResources(this.m_mnuCancel, "m_mnuCancel");
        this.m_mnuCancel.Click += new System.EventHandler(this.m_mnuCancel_Click);
        // 
        // m_sRequestForRenewalOfNRxs
        // 
        this.m_sRequestForRenewalOfNRxs.Description = null;
        resources.ApplyResources(this.m_sRequestForRenewalOfNRxs, "m_sRequestForRenewalOfNRxs");
        // 
        // frmMedicationRenewal
        // 
        resources.ApplyResources(this, "$this");
        this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
        this.Controls.Add(this.toolStripContainer1);
        this.Controls.Add(this.menuStrip1);
        this.MainMenuStrip = this.menuStrip1;
        this.Name = "frmMedicationRenewal";
        this.PersistState = true;
        this.toolStripContainer1.ContentPanel.ResumeLayout(false);
        this.toolStripContainer1.TopToolStripPanel.ResumeLayout(false);
        this.toolStripContainer1.TopToolStripPanel.PerformLayout();
        this.toolStripContainer1.ResumeLayout(false);
        this.toolStripContainer1.PerformLayout();
        this.m_pnlFill.ResumeLayout(false);
        this.splitContainer1.Panel1.ResumeLayout(false);
        this.splitContainer1.Panel2.ResumeLayout(false);
        this.splitContainer1.ResumeLayout(false);
        this.m_pnlPatientInfo.ResumeLayout(false);
        this.m_pnlPatientInfo.PerformLayout();
        this.m_pnlPharmacyInfo.ResumeLayout(false);
        this.m_pnlPharmacyInfo.PerformLayout();
        ((System.ComponentModel.ISupportInitialize)(this.m_picInfo2)).EndInit();
        ((System.ComponentModel.ISupportInitialize)(this.m_picInfo)).EndInit();
        this.panel1.ResumeLayout(false);
        this.m_pnlBottom.ResumeLayout(false);
        this.m_pnlBottom.PerformLayout();
        this.m_GoToChartToolbar.ResumeLayout(false);
        this.m_GoToChartToolbar.PerformLayout();
        this.menuStrip1.ResumeLayout(false);
        this.menuStrip1.PerformLayout();
        this.ResumeLayout(false);
        this.PerformLayout();

    }
}
}
