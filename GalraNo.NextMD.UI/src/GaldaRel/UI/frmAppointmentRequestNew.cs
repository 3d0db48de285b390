/*
 * Windows Forms dialog that walks a practice user through a queue of patient appointment requests,
 * or shows one request read-only when opened in response-viewing mode. The caller fills
 * AppointmentQueue (request ids, or response ids in ViewingResponse mode) and sets Mode before
 * showing the form. OnShown then loads the first item into the ApptReqObjectModel held in m_Data
 * and copies it into the labels through the ObjectToForm helpers. Next and Previous move ids
 * between the forward queue and a back stack, fetch the new request, and start a one-shot timer
 * whose tick re-enables and refills the form. Toolbar actions cancel, reply to, forward, comment
 * on or save the current request through m_Data.Request, and several of them advance to the next
 * queued item or close the form.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Text;
using System.Windows.Forms;

using GalraNo.Core.ExceptionHandling;
using GalraNo.Data;
using GalraNo.GaldaRel.Appointments;
using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Practice;

namespace GalraNo.GaldaRel.UI
{
    /// <summary>
    /// Displays an appointment request for a patient
    /// and presents options to the user to either accept
    /// of reject the request.
    /// </summary>
    [System.ComponentModel.DesignerCategory("Form")]
    internal class frmAppointmentRequestNew : FormBase
    {
#pragma warning disable 1591
        /// <summary>
        /// Selects how OnShown loads the form and how ObjectToForm fills it. The mode is read when
        /// the form is shown, so the Mode property must be set before that.
        /// </summary>
        public enum Modes
        {
            /// <summary>
            /// The queue holds appointment request ids, which are fetched through
            /// ApptReqObjectModel and can be paged with Next and Back.
            /// </summary>
            HandlingRequest,
            /// <summary>
            /// The queue holds a response id; the request it answers is looked up from that
            /// response, and the form is left read-only.
            /// </summary>
            ViewingResponse
        }
#pragma warning restore 1591

        #region Data Members
        /// <summary>
        /// Contains the collections of objects that
        /// make up the request.
        /// </summary>
        private ApptReqObjectModel m_Data;

        /// <summary>
        /// Holds the original text of the lblReceivedValue control.
        /// That label is cleared to show that a request
        /// hasn't been received yet.  When the user returns
        /// to an already viewed or approved request, we need to
        /// restore the text.
        /// </summary>
        private string m_NullReceivedText;

        /// <summary>
        /// Contains a list of patient ids
        /// representing the patients for which appointment
        /// requests are to be shown.
        /// </summary>
        private List<string> m_AppointmentQueue;

        /// <summary>
        /// Contains a list of patient IDs.  Used to implement
        /// the Backward functionality.
        /// </summary>
        private List<string> m_BackQueue;

        /// <summary>
        /// Saves the text of the frame that contains the
        /// requested date and time of appointment.  The text
        /// has embedded values that must be updated each time
        /// a new request is shown.
        /// </summary>
        private string m_sRequestPatientSchedText;

        /// <summary>
        /// Saves the default text of the window
        /// </summary>
        private string m_DefaultText;

        /// <summary>
        /// Saves the mode we are currently in
        /// </summary>
        private Modes m_Mode;
        #endregion
        #region Class-scope Members
        /// <summary>
        /// Contains a cache of the message subcategories within
        /// Appointments.
        /// </summary>
        private GalraNo.GaldaRel.Communications.MsgSubCategoriesCollection m_SubCategories = null;

        /// <summary>
        /// Indicates whether deleted appointment requests are fetched
        /// </summary>
        private bool m_ShowDeleted;
        #endregion
        #region Methods

        /// <summary>
        /// Constructor
        /// </summary>
        public frmAppointmentRequestNew()
            : base()
        {
            //Default mode
            m_Mode = Modes.HandlingRequest;

            // This call is required by the Windows Form Designer.
            InitializeComponent();

            // Save the text of the received-data control
            m_NullReceivedText = m_lblReceivedValue.Text;

            // Empty all the text controls
            m_lblStatusValue.Text = string.Empty;
            // The designer text of the schedule box is a format string with three placeholders:
            // the timeframe, the first time block and the second time block. It is saved here
            // before the box is cleared further down, and ObjectToFormPatientRequest formats it
            // again for every request shown.
            m_sRequestPatientSchedText = m_txtRequestPatSched.Text;
            m_lblRequestedDateTime.Text = string.Empty;
            m_lblPatientName.Text = string.Empty;
            m_lblDateOfBirth.Text = string.Empty;
            m_lblHomePhone.Text = string.Empty;
            m_lblWorkPhone.Text = string.Empty;
            m_lblRequestedProvider.Text = string.Empty;
            m_lblRequestedLocation.Text = string.Empty;
            m_txtRequestPatSched.Text = string.Empty;

            //Create the root queue
            m_AppointmentQueue = new List<string>();

            //Save the text of the form for future calculation
            m_DefaultText = this.Text;
        }

        /// <summary>
        /// Used to initialize the form if the app has specified that this
        /// form is to be shown modelessly.
        /// </summary>
        /// <param name="e"></param>
        protected override void OnLoad(EventArgs e)
        {
            // Only the first queued id is used here, and the queue is not changed. The id is
            // removed later, when the request is actually loaded.
            if (AppointmentQueue.Count > 0)
            {
                // When loading, the form controller is set to the
                // station ID of the appointment request.
                this.ActiveStationID = AppointmentQueue[0];
            }

            // ActiveStationID is assigned before base.OnLoad runs, so the base class's load
            // handling already sees it.
            base.OnLoad(e);

            this.Icon = Properties.Resources.icoCalendar;
            // Pairs with the Unsubscribe in OnClosed, so the handler is attached only while the
            // form is open.
            GaldaRelEvents.NewApptRequest.Subscribe(NewAppointmentRequest);
            // When the host application is EPM, the to-do task button is hidden, so
            // m_btnAddToDoTask_Click cannot be reached from the toolbar.
            if (this.GaldaRelServices.HostApplication == GalraNo.NextMD.NextMDServices.HostApplicationType.EPM)
                this.m_btnAddToDoTask.Visible = false;
        }

        /// <summary>
        /// Used to un-initialize the form if the app has specified that this
        /// form is to be shown modelessly.
        /// </summary>
        /// <param name="e"></param>
        protected override void OnClosed(EventArgs e)
        {
            // Detaches the handler attached in OnLoad before the base close logic runs.
            GaldaRelEvents.NewApptRequest.Unsubscribe(NewAppointmentRequest);
            
            base.OnClosed(e);
        }

        /// <summary>
        /// Creates an HTML message to be displayed in the WebBrowser control.
        /// </summary>
        /// <returns>a string containing an html document</returns>
        private string BuildNotesHTML()
        {
            // No XML declaration is written, because the result is fed to the WebBrowser as an
            // HTML document and not as an XML file.
            System.Xml.XmlWriterSettings xws = new System.Xml.XmlWriterSettings();
            xws.OmitXmlDeclaration = true;
            xws.Indent = true;
            System.IO.TextWriter sw = new System.IO.StringWriter();

            // Write the html
            System.Xml.XmlWriter xw = System.Xml.XmlWriter.Create(sw, xws);
            // Produces html, then head containing a style element with font rules for body and
            // table, then body, so every note paragraph uses the small Arial font.
            xw.WriteStartElement("html");
            xw.WriteStartElement("head");
            xw.WriteStartElement("style");
            xw.WriteString("body {");
            xw.WriteString("font-family: Arial; font-size: xx-small");
            xw.WriteString("}\n");
            xw.WriteString("table {");
            xw.WriteString("font-family: Arial; font-size: xx-small");
            xw.WriteString("}");
            xw.WriteEndElement();
            xw.WriteEndElement();
            xw.WriteStartElement("body");

            // Each note becomes one paragraph, in list order. m_btnAddComment_Click inserts new
            // notes at index 0, so the most recent practice comment is shown first. With no notes,
            // the body is empty.
            foreach (GaldaRelObjectNote note in m_Data.Request.Notes)
            {
                xw.WriteStartElement("p");
                note.WriteHTML(xw);
                xw.WriteEndElement();
            }

            // These two calls close body and html; the head and style elements were closed above.
            xw.WriteEndElement();
            xw.WriteEndElement();
            // The writer may buffer output, so Flush must run before the StringWriter is read, or
            // the returned text could be cut short.
            xw.Flush();

            return sw.ToString();
        }

        /// <summary>
        /// Fired when a new appointment request is received in real time
        /// </summary>
        /// <param name="sender">The object that raised the event</param>
        /// <param name="e">Specifies which request was received</param>
        private void NewAppointmentRequest(object sender, AppointmentEventArgs e)
        {
        }
        #endregion
        #region Accessors/Mutators

        /// <summary>
        /// A queue of appointment request ids to be viewed by this
        /// dialog.  Set before .ShowDialog() is called.
        /// </summary>
        public List<string> AppointmentQueue
        {
            // The queue is consumed: each load removes the id at index 0, and Previous puts ids
            // back at the front.
            get { return m_AppointmentQueue; }
            // Replaces the empty list the constructor created. It must be set before the form is
            // shown, because OnLoad and OnShown read it.
            set { m_AppointmentQueue = value; }
        }

        /// <summary>
        /// Indicates whether the deleted appointment should be shown or not
        /// </summary>
        public bool ShowDeleted
        {
            // Read by Next and Previous to pick FetchDeleted or Fetch for each request they load.
            get { return m_ShowDeleted; }
            set { m_ShowDeleted = value; }
        }

        /// <summary>
        /// Fills the form with data from the db (no data hits the db from here).
        /// </summary>
        private void ObjectToForm()
        {
            // Both modes are listed, so any other Modes value leaves the form untouched.
            switch (m_Mode)
            {
                case Modes.HandlingRequest:
                    ObjectToForm_HandlingRequest();
                    break;

                case Modes.ViewingResponse:
                    ObjectToForm_ViewingResponse();
                    break;
            }
        }

        /// <summary>
        /// Fills the form with data from the db (no data hits the db from here).
        /// </summary>
        private void ObjectToForm_HandlingRequest()
        {
            // Errors from loading or filling are shown to the user here and not passed on, so a
            // failed refill leaves whatever the controls held before.
            try
            {
                //Fill the patient, request and response data if it's not there
                if (m_Data == null)
                {
                    if (m_Data == null)
                        m_Data = new ApptReqObjectModel();

                    // Takes the first queued id and removes it, so later calls to Next start from
                    // the following item.
                    string id = m_AppointmentQueue[0];
                    m_AppointmentQueue.RemoveAt(0);

                    using (ClientDatabaseConnection ctx = new ClientDatabaseConnection())
                    {
                        // The fetch is scoped to the current session's enterprise and practice.
                        // The connection is disposed as soon as the fetch returns, before any
                        // control is filled.
                        m_Data.Fetch(ctx, id, this.Session.CurrentEnterprise.Id, this.Session.CurrentPractice.Id);
                    }
                }

                //Set the request text boxes
                ObjectToFormPatientRequest(m_Data.Request);

                //Current notes
                m_WebBrowser.DocumentText = BuildNotesHTML();

                //Set the reason field if there's no patient response
                GaldaRelAppointmentResponse latestPatResponse = m_Data.GetLatestPatientResponse();
                // Once the patient has replied, the latest patient reply message takes the place
                // of the original reason. The reason field then shows the newest text from the
                // patient.
                if (null == latestPatResponse)
                    m_txtReason.Text = m_Data.Request.RequestedReason;
                else
                    m_txtReason.Text = latestPatResponse.Message;

                //Set the patient info text boxes
                ObjectToFormPatientInfo(m_Data.Request, m_Data.Patient);

                //Set the status and priority text boxes
                ObjectToFormStatusAndPriority(m_Data.Request);

                //Change the form text if the request has been cancelled to indicate the state
                //the apppt is in.
                //-----------------------------------------------------------------------------------
                //Pending
                if (m_Data.Request.Status == AppointmentStatuses.Pending)
                {
                    // Overrides the text ObjectToFormStatusAndPriority just set from
                    // GetStatusString with the localized pending text. This only works because
                    // that method runs first.
                    m_lblStatusValue.Text = m_sStatusPending.Value;
                    this.Text = m_DefaultText;
                }
                else if (m_Data.Request.Status == AppointmentStatuses.ReplyReceived)
                {
                    // If the appointment is awaiting review by the practice
                    // (i.e. the request has been accepted, but it's never been acted upon)
                    // then the message should specify 'awaiting practice' as opposed
                    // to 'accepted'.
                    if (m_Data.Request.ApprovedForDate != null)
                        m_lblStatusValue.Text = m_sStatusAccepted.Value;
                    else
                        m_lblStatusValue.Text = m_sStatusAwaitingPractice.Value;

                    // The title is reset in every handled branch, so a title that carried
                    // "(Canceled)" from a previously shown request does not remain.
                    this.Text = m_DefaultText;
                }
                else if (m_Data.Request.Status == AppointmentStatuses.Canceled)
                {
                    //Disable all controls
                    foreach (Control c in this.Controls)
                        DisableRecursive(c);

                    //But re-enable some
                    EnableReverseRecursive(m_lblStatusValue);
                    // Enabling walks up each label's parent chain, so both labels and every
                    // container above them become enabled again. A Windows Forms control is shown
                    // disabled while any of its parents is disabled, so enabling only the label
                    // would not be enough.
                    EnableReverseRecursive(m_lblStatus);

                    // The status label still holds the GetStatusString text here, so a canceled
                    // request gives a title such as the default text followed by " (Canceled)".
                    this.Text = m_DefaultText + " (" + m_lblStatusValue.Text + ")";
                }

                // The subcategory name comes from the object model, unlike the response view,
                // which finds the name in the routing tree.
                m_lblApptSubCategory.Text = m_Data.MsgSubCategoryName;

                //Disable the forms action controls if the request has been cancelled, booked, or replied to already
                if (m_Data.Request.Status == AppointmentStatuses.PracticeReplied ||
                    m_Data.Request.Status == AppointmentStatuses.Booked ||
                    m_Data.Request.Status == AppointmentStatuses.Canceled)
                {
                    // Forward, reply and save are turned off for requests that are replied to,
                    // booked or canceled. Only forward and reply are turned back on in the other
                    // branch; save is enabled by adding a comment.
                    m_btnForward.Enabled = false;
                    m_btnToolbarReply.Enabled = false;
                    m_btnSave.Enabled = false;
                }
                else
                {
                    m_btnForward.Enabled = true;
                    m_btnToolbarReply.Enabled = true;
                }
            }
            catch (System.Exception exc)
            {
                // ShowGUI is forced on so this error is shown in a dialog, and the caller's
                // setting is put back afterwards.
                bool bVal = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(exc);
                ExceptionHandler.ShowGUI = bVal;
            }
        }

        /// <summary>
        /// Fills the form when viewing a response; the form is read-only.
        /// </summary>
        private void ObjectToForm_ViewingResponse()
        {
            // Turns off the toolbar and tabs as a whole, leaving the form read-only in this mode.
            m_Toolbar.Enabled = false;
            m_Tabs.Enabled = false;
        }

        /// <summary>
        /// Sets appropriate form controls for Status, Priority and Received
        /// properties.
        /// </summary>
        /// <param name="request"></param>
        private void ObjectToFormStatusAndPriority(GaldaRelAppointmentRequest request)
        {
            //Set the status label
            m_lblStatusValue.Text = GetStatusString(request.Status);

            //Set the priority label and formatting
            m_lblPriorityValue.Text = GetPriorityString(request.Priority);
            // Critical requests show their priority in bold. Any other priority gets a regular
            // font, so bold does not carry over from a previously shown critical request.
            if (request.Priority == AppointmentPriorities.Critical)
                m_lblPriorityValue.Font = new System.Drawing.Font(m_lblPriorityValue.Font, FontStyle.Bold);
            else
                m_lblPriorityValue.Font = new System.Drawing.Font(m_lblPriorityValue.Font, FontStyle.Regular);

            // Received when
            if(request.ReceivedWhen != null)
                m_lblReceivedValue.Text = DataUtilityFunctions.GetLocalDateTimeStrWithTZ(request.ReceivedWhen, Convert.ToInt32(this.Session.CurrentUser.TimeZone));
            else
                m_lblReceivedValue.Text = m_NullReceivedText;
        }

        /// <summary>
        /// Sets appropriate form controls for the patient information
        /// associated with the appointment request
        /// </summary>
        /// <param name="request"></param>
        /// <param name="patient"></param>
        private void ObjectToFormPatientInfo(GaldaRelAppointmentRequest request, GaldaRelPatient patient)
        {
            // The request's own name fields are used, in "Last, First" form, even when a patient
            // record is loaded.
            m_lblPatientName.Text = string.Format("{0}, {1}", request.PatientLastName, request.PatientFirstName);

            // When the phone is null, the label is cleared, so no value from the previously shown
            // request stays visible. The same holds for the date of birth.
            if (request.PatientHomePhone != null)
                m_lblHomePhone.Text = WinFormsUtility.FormatPhoneNumber(request.PatientHomePhone);
            else
                m_lblHomePhone.Text = string.Empty;

            // A null work phone clears the label, just as a null home phone does above.
            if (request.PatientWorkPhone != null)
                m_lblWorkPhone.Text = WinFormsUtility.FormatPhoneNumber(request.PatientWorkPhone);
            else
                m_lblWorkPhone.Text = string.Empty;

            // The date of birth is cleared first and set only when both a patient record and a
            // birth date exist, so a missing patient leaves the label blank.
            m_lblDateOfBirth.Text = string.Empty;
            //Make sure the patient POCO is present
            if (patient != null)
            {
                // BirthDate is nullable, so Value is read only after this check. The date is shown
                // in the current culture's short date format.
                if (patient.BirthDate != null)
                    m_lblDateOfBirth.Text = patient.BirthDate.Value.ToShortDateString();
            }
        }

        /// <summary>
        /// Sets appropriate form controls for the patient request information
        /// associated with the appointment request
        /// </summary>
        /// <param name="request"></param>
        private void ObjectToFormPatientRequest(GaldaRelAppointmentRequest request)
        {
            //Provider name
            if (string.IsNullOrEmpty(request.RequestedOnlineIdName))
                m_lblRequestedProvider.Text = m_sNoProviderRequested.Value;
            else
                m_lblRequestedProvider.Text = request.RequestedOnlineIdName;

            //Location name
            if (!string.IsNullOrEmpty(request.RequestedLocationId))
                m_lblRequestedLocation.Text = m_Data.TranslateLocationId(request.RequestedLocationId); 
            else if (!string.IsNullOrEmpty(request.ApprovedLocationId))
                m_lblRequestedLocation.Text = m_Data.TranslateLocationId(request.ApprovedLocationId);
            else
                m_lblRequestedLocation.Text = string.Empty;

            //Requested and approved dates
            if (request.ApprovedForDate != null)
                m_lblRequestedDateTime.Text = request.ApprovedForDate.Value.ToString();
            else
                m_lblRequestedDateTime.Text = string.Empty;

            // Build the times and dates description
            string s1, s2;
            // An empty block, with no times and no days, is replaced by the localized "not
            // specified" text, so the format string never gets an empty placeholder.
            s1 = BuildRequestedTime(request.RequestedStartTime1, request.RequestedEndTime1, request.RequestedDays1);
            if (string.IsNullOrEmpty(s1))
                s1 = m_sNotSpecified.Value;

            s2 = BuildRequestedTime(request.RequestedStartTime2, request.RequestedEndTime2, request.RequestedDays2);
            if (string.IsNullOrEmpty(s2))
                s2 = m_sNotSpecified.Value;

            // Timeframe values that are not listed below leave this empty, so the first
            // placeholder of the schedule text is blank.
            string strProposedProviderTime = string.Empty;
            switch (request.RequestedTimeframe)
            {
                case AppointmentTimeframes.ThisWeek:
                    strProposedProviderTime = Properties.Resources.AppointmentTimeframes_ThisWeek;
                    break;
                case AppointmentTimeframes.NextWeek:
                    strProposedProviderTime = Properties.Resources.AppointmentTimeframes_NextWeek;
                    break;
                case AppointmentTimeframes.ThisMonth:
                    strProposedProviderTime = Properties.Resources.AppointmentTimeframes_ThisMonth;
                    break;
                case AppointmentTimeframes.NextMonth:
                    strProposedProviderTime = Properties.Resources.AppointmentTimeframes_NextMonth;
                    break;
                case AppointmentTimeframes.WithinThreeMonths:
                    strProposedProviderTime = Properties.Resources.AppointmentTimeframes_WithinThreeMonths;
                    break;
                default:
                    break;
            }
            // Fills the saved format string. For example, a request for this week with start
            // "9:00", end "11:00" and days "Mon|Wed", and no second block, gives the this-week
            // text, "9:00 - 11:00 Mon & Wed" and the not-specified text.
            m_txtRequestPatSched.Text = string.Format(m_sRequestPatientSchedText, strProposedProviderTime, s1, s2);

            // Reads the proxy from m_Data and not from the request passed in, so in both modes it
            // reflects whatever the object model currently holds.
            m_lblProxyName.Text = this.m_Data.ProxyPerson == null ? string.Empty : "Sent By : " + this.m_Data.ProxyPerson.FullName;
        }

        /// <summary>
        /// Recursively go upward in the hierarchy enabling the specified control and its parents
        /// </summary>
        /// <param name="c"></param>
        private void EnableReverseRecursive(Control c)
        {
            // Walks from the control up through each Parent until the top, where Parent is null,
            // enabling every control on the way.
            while (null != c)
            {
                c.Enabled = true;
                c = c.Parent;
            }
        }

        /// <summary>
        /// Translates an appointment status into human-readable form
        /// </summary>
        /// <param name="forItem"></param>
        /// <returns></returns>
        private string GetStatusString(AppointmentStatuses forItem)
        {
            // Returns fixed English text. Any status not listed here falls through to "(Unknown)".
            switch (forItem)
            {
                case AppointmentStatuses.Pending:
                    return "Pending";
                case AppointmentStatuses.Booked:
                    return "Booked";
                case AppointmentStatuses.Canceled:
                    return "Canceled";
                case AppointmentStatuses.ReplyReceived:
                    return "Reply received from patient";
                case AppointmentStatuses.PracticeReplied:
                    return "Replied to";
            }
            return "(Unknown)";
        }

        /// <summary>
        /// Translates an appointment priority into human-readable form
        /// </summary>
        /// <param name="forPriority"></param>
        /// <returns></returns>
        private string GetPriorityString(AppointmentPriorities forPriority)
        {
            // Builds a resource key from the enum type name and the value name, for example
            // "AppointmentPriorities_Critical". ResourceManager.GetString returns null when no
            // resource has that key.
            string key = string.Format("{0}_{1}", typeof(AppointmentPriorities).Name, forPriority.ToString());
            return GalraNo.GaldaRel.UI.Properties.Resources.ResourceManager.GetString(key);
        }

        /// <summary>
        /// Builds a string that represents the requested time block for the appointment.
        /// </summary>
        /// <param name="startTime"></param>
        /// <param name="endTime"></param>
        /// <param name="days"></param>
        /// <returns></returns>
        private string BuildRequestedTime(string startTime, string endTime, string days)
        {
            // The result is the time range, if any, followed by a space and the day list, if any.
            // Both parts are optional, and the result is empty when all three inputs are empty.
            StringBuilder sb = new StringBuilder();

            //Append the time
            if (!string.IsNullOrEmpty(startTime) || !string.IsNullOrEmpty(endTime))
            {
                // A missing side leaves the dash in place: only a start gives "9:00 - ", and only
                // an end gives " - 11:00".
                if (!string.IsNullOrEmpty(startTime))
                    sb.Append(startTime);
                sb.Append(" - ");
                if (!string.IsNullOrEmpty(endTime))
                    sb.Append(endTime);
            }

            //Append the days
            if (!string.IsNullOrEmpty(days))
            {
                // Days are separated by '|'. Entries that are empty or only whitespace are
                // removed, but the entries that remain are not trimmed.
                List<string> parts = new List<string>(days.Split('|'));
                // The index moves forward only when nothing is removed, because RemoveAt shifts
                // the next entry into position i.
                for (int i = 0; i < parts.Count; )
                {
                    if (string.IsNullOrEmpty(parts[i].Trim()))
                        parts.RemoveAt(i);
                    else
                        ++i;
                }
                if (parts.Count == 1)
                {
                    sb.Append(" ");
                    sb.Append(parts[0]);
                }
                else if (parts.Count == 2)
                {
                    sb.Append(" ");
                    sb.Append(parts[0]);
                    sb.Append(" & ");
                    sb.Append(parts[1]);
                }
                else if (parts.Count >= 3)
                {
                    sb.Append(" ");

                    // All entries except the last two get a trailing comma. With Mon, Tue, Wed and
                    // Fri this writes "Mon, Tue, " and then "Wed & Fri".
                    for (int i = 0; i < parts.Count - 2; ++i)
                    {
                        sb.Append(parts[i]);
                        sb.Append(", ");
                    }
                    sb.Append(parts[parts.Count - 2]);
                    sb.Append(" & ");
                    sb.Append(parts[parts.Count - 1]);
                }
            }

            return sb.ToString();
        }

        /// <summary>
        /// Loads the next appointment request in the queue
        /// </summary>
        private void Next(bool addCurrentToBackQueue)
        {
            //Only do this if there's something to do.
            if (m_AppointmentQueue.Count > 0)
            {
                //Freeze the form
                this.Enabled = false;

                // The object model is created the first time Next runs, so the first Next(false)
                // from OnShown_HandlingRequest has something to fetch into.
                if (m_Data == null)
                    m_Data = new ApptReqObjectModel();

                // The back stack is created lazily and holds ids with the most recently left
                // request at index 0.
                if (m_BackQueue == null)
                    m_BackQueue = new List<string>();

                //Toss the current request into the back queue
                if (addCurrentToBackQueue)
                    m_BackQueue.Insert(0, m_Data.Request.Id);

                //Backward button enabled if there's an item in the queue
                m_btnBack.Enabled = (m_BackQueue.Count > 0);

                // Example: showing A with the queue holding B and C, Next(true) leaves the back
                // stack as A, the queue as C, and loads B.
                string id = m_AppointmentQueue[0];
                m_AppointmentQueue.RemoveAt(0);

                // Next stays enabled only while ids remain after this one.
                m_btnNext.Enabled = m_AppointmentQueue.Count > 0;

                // The deleted and non-deleted fetches are chosen by ShowDeleted. Previous makes
                // the same choice.
                using (ClientDatabaseConnection ctx = new ClientDatabaseConnection())
                {
                    if (ShowDeleted)
                        m_Data.FetchDeleted(ctx, id, this.Session.CurrentEnterprise.Id, this.Session.CurrentPractice.Id);
                    else
                        m_Data.Fetch(ctx, id, this.Session.CurrentEnterprise.Id, this.Session.CurrentPractice.Id);
                }

                // The fetch has already finished here. The timer defers re-enabling and refilling
                // the form to its Tick, which runs on the UI thread after the 350 ms interval set
                // in the designer.
                m_tmrNextLoaded.Start();
            }
            else
                Close();
        }

        /// <summary>
        /// Reloads the previously viewed appointment request in the queue
        /// </summary>
        private void Previous()
        {
            //Freeze the form
            this.Enabled = false;

            //Put the last-showed item on the list
            m_AppointmentQueue.Insert(0, m_Data.Request.Id);

            //Get the previous item
            string id = m_BackQueue[0];
            // Takes the most recently left id. The Back button is enabled only while the stack has
            // entries, which keeps index 0 valid when this is reached by clicking it.
            m_BackQueue.RemoveAt(0);

            //Update the buttons
            m_btnBack.Enabled = (m_BackQueue.Count > 0);
            // Continuing the Next example, Back from B puts B in front of the queue, giving B and
            // C, empties the back stack and reloads A.
            m_btnNext.Enabled = (m_AppointmentQueue.Count > 0);

            //Load the item
            using (ClientDatabaseConnection ctx = new ClientDatabaseConnection())
            {
                if (ShowDeleted)
                    m_Data.FetchDeleted(ctx, id, this.Session.CurrentEnterprise.Id, this.Session.CurrentPractice.Id);
                else
                    m_Data.Fetch(ctx, id, this.Session.CurrentEnterprise.Id, this.Session.CurrentPractice.Id);
            }

            m_tmrNextLoaded.Start();
        }

        /// <summary>
        /// Fired after a new appointment has been loaded when moving forward through the queue
        /// or backward through the queue
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void m_tmrNextLoaded_Tick(object sender, EventArgs e)
        {
            // Stopping first makes the timer fire only once for each Next or Previous.
            m_tmrNextLoaded.Stop();

            // Re-enabling comes before the fill. ObjectToForm may still disable controls again for
            // a canceled request.
            this.Enabled = true; //Unfreeze the form

            //Show it
            ObjectToForm();
        }
        #endregion
        #region Event Handlers

        /// <summary>
        /// Fired when the Next button is clicked
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void m_btnNext_Click(object sender, EventArgs e)
        {
            // Pushes the current request onto the back stack before moving on, unlike the
            // post-action calls that pass false.
            Next(true);
        }

        /// <summary>
        /// Fired when the Back button is clicked
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void m_btnBack_Click(object sender, EventArgs e)
        {
            Previous();
        }

        /// <summary>
        /// Fired when the user right-clicks on the bar and selects Cancel
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void m_mnuCancel_Click(object sender, EventArgs e)
        {
            // The context menu shares the toolbar cancel logic, including the second-cancel delete
            // behavior.
            m_btnCancelIt_Click(sender, EventArgs.Empty);
        }
        
        /// <summary>
        /// Initializes the control when it is shown
        /// </summary>
        /// <param name="e"></param>
        protected override void OnShown(EventArgs e)
        {
            // The base runs first, then the mode-specific load. Both load paths disable the form
            // while they work.
            base.OnShown(e);
            try
            {
                if (m_Mode == Modes.HandlingRequest)
                    OnShown_HandlingRequest();
                else if (m_Mode == Modes.ViewingResponse)
                    OnShown_ViewingResponse();

                // Patient-opened notifications are sent only when a patient record is loaded. Any
                // failure from them is swallowed by the inner catch, so it cannot reach the
                // handler below.
                if (m_Data.Patient != null)
                {
                    try
                    {
                        GaldaRelServices.FirePatientInboxItemOpened(m_Data.Patient.Id);
                    }
                    catch { }
                }
            }
            catch (System.Exception exc)
            {
                bool bVal = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(exc);
                ExceptionHandler.ShowGUI = bVal;
                // The form is re-enabled here because a load that failed after setting Enabled to
                // false would otherwise leave the whole dialog frozen.
                this.Enabled = true;
            }
        }

        /// <summary>
        /// Specialization of OnShown when in HandlingRequest mode
        /// </summary>
        private void OnShown_HandlingRequest()
        {
            // Nothing has been shown yet, so the first request is loaded without pushing anything
            // onto the back stack. Next disables the form, and its timer tick later re-enables and
            // refills it.
            if (m_Data == null)
                Next(false);

            //Set the read date
            m_Data.Request.ReadWhen = DateTime.UtcNow;

            //Update the database
            try
            {
                // Stamps the request as read in UTC and saves it at once, each time a request is
                // opened in this mode.
                using (ClientDatabaseConnection ctx = new ClientDatabaseConnection())
                    m_Data.Request.Save(ctx, this.Session.CurrentUser);
            }
            catch (ValidationFailedException exc)
            {
                // The factory may return null, so the validation dialog is shown only when one was
                // created.
                using (frmValidationErrors dlg = ((IGaldaRelFactory)this).CreateInstance<frmValidationErrors>())
                {
                    if (dlg != null)
                    {
                        dlg.Errors = exc.Errors;
                        dlg.ShowFormModal();
                    }
                }
            }
            catch (System.Exception exc)
            {
                bool bVal = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(exc);
                ExceptionHandler.ShowGUI = bVal;
            }
            
            //Enable the Next/Back buttons if there's something in the queue
            m_btnNext.Enabled = (m_AppointmentQueue.Count > 0);

            //Raise the visited event
            GaldaRelEvents.AppointmentRequestOpened.Raise(this, new AppointmentEventArgs(m_Data.Request.Id));

            //Fill the form
            ObjectToForm();
        }

        /// <summary>
        /// Specialization of OnShown when in ViewingResponse mode
        /// </summary>
        private void OnShown_ViewingResponse()
        {
            //Only do this if there's something to do.
            if (m_AppointmentQueue.Count > 0)
            {
                //Freeze the form
                this.Enabled = false;

                // In this mode the queue holds a response id and not a request id. The request is
                // reached through the response's AppointmentId.
                if (m_Data == null)
                    m_Data = new ApptReqObjectModel();

                // The originating response ID
                string strPreviousRequestId;

                // The response ID
                string id = m_AppointmentQueue[0];
                // Only this one response is loaded; the Next and Back buttons are turned off
                // below.
                m_AppointmentQueue.RemoveAt(0);

                // Everything from a responseID:  (1) request, (2) list of responses, (3) participating locations, (4) patient,
                GaldaRelAppointmentResponseCollection responses = null;
                GaldaRelAppointmentResponse latestResponse = null;
                GaldaRelAppointmentResponse originatingResponse = null;
                GaldaRelAppointmentRequest request = null;
                GaldaRelPatient patient = null;
                // All reads share one connection: subcategories, the response, the request and its
                // notes, all responses to the request, the patient and the practice's locations.
                using (ClientDatabaseConnection ctx = new ClientDatabaseConnection())
                {
                    //Load the reference sub-categories
                    m_SubCategories = new MsgSubCategoriesCollection(ctx, MessageCategories.Appointments, this.Session.CurrentPractice.Id);

                    // Get the original response
                    originatingResponse = GaldaRelAppointmentResponseCollection.LoadSingle(ctx, id);
                    // The response points back to the request it answers, and that request id
                    // drives every other load below.
                    strPreviousRequestId = originatingResponse.AppointmentId;

                    // Get the request
                    request = new GaldaRelAppointmentRequest(ctx, strPreviousRequestId);
                    request.LoadNotes(ctx);
                    // The request is stored in m_Data before the existence check, so
                    // BuildNotesHTML and the location lookup later work on this request.
                    m_Data.Request = request;
                    // An empty request id or patient id after loading means the record was not
                    // found. The exception is caught by the handler in OnShown, which also
                    // re-enables the form.
                    if (string.IsNullOrEmpty(request.Id))
                        throw new Exception("Original request not found");

                    // Get its responses
                    responses = new GaldaRelAppointmentResponseCollection(ctx, strPreviousRequestId);

                    //Get the patient
                    patient = new GaldaRelPatient(ctx, request.PatientId);
                    if (string.IsNullOrEmpty(patient.Id))
                        throw new Exception("Requesting patient not found");

                    // Fetch all the locations
                    m_Data.Locations = new GaldaRelLocationCollection(ctx, this.Session.CurrentPractice);

                    //Set the subcategory string from the routing tree
                    try
                    {
                        // The routing tree for the requested provider and the appointment category
                        // gives the display name of the request's subcategory. Lookup errors are
                        // swallowed, leaving the label as it was.
                        GaldaRelRoutingTree tree = new GaldaRelRoutingTree(ctx, this.Session.CurrentPractice.Id, request.RequestedOnlineIdId, MessageCategories.Appointments);
                        if (tree.Count > 0)
                        {
                            foreach (GaldaRelRoutingTreeNode node in tree)
                                if (UtilityFunctions.GuidCompare(request.SubCategoryId, node.Id))
                                {
                                    m_lblApptSubCategory.Text = node.Name;
                                    break;
                                }
                        }
                    }
                    catch { }
                }

                // Decide which are which
                latestResponse = GetLatestResponse(responses, "PATIENT");

                //Set the patient info text boxes
                ObjectToFormPatientInfo(request, patient);

                //Set the status and priority text boxes
                ObjectToFormStatusAndPriority(request);

                //Set the request text boxes
                ObjectToFormPatientRequest(request);

                //Current notes
                m_WebBrowser.DocumentText = BuildNotesHTML();

                //Set the reason field if there's no patient response
                if (null == latestResponse)
                    m_txtReason.Text = request.RequestedReason;
                else
                    m_txtReason.Text = latestResponse.Message;

                //Re-activate the form
                this.Enabled = true;
                // After filling, the form is enabled as a whole, but the toolbar, paging buttons
                // and comment button are turned off, so the response view cannot change anything.
                m_Toolbar.Enabled = false;
                m_btnNext.Enabled = false;
                m_btnBack.Enabled = false;
                m_btnAddComment.Enabled = false;
            }
            else
                Close();
        }

        /// <summary>
        /// Linear search by id using GuidCompare. Returns an empty string when no subcategory
        /// matches or the collection is empty.
        /// </summary>
        private string TranslateSubCategory(MsgSubCategoriesCollection collection, string id)
        {
            foreach (MsgSubCategory sub in collection)
                if (UtilityFunctions.GuidCompare(sub.Id, id))
                    return sub.Name;
            return string.Empty;
        }

        /// <summary>
        /// Returns the newest response from the given originator, or null when there is none.
        /// </summary>
        private GaldaRelAppointmentResponse GetLatestResponse(GaldaRelAppointmentResponseCollection collection, string from)
        {
            // The sort changes the caller's collection in place, so it stays ordered newest first
            // after this returns.
            collection.SortByResponseTimeStamp(ListSortDirection.Descending);
            int i = 0;
            // The empty loop body is deliberate. The loop stops at the first entry whose
            // originator is from, after the entries are sorted newest first. So this gives the
            // latest match from that originator. The comparison is exact and
            // case-sensitive.
            for (; i < collection.Count && collection[i].Originator != from; ++i) ;
            // Reached with i equal to Count when no entry matched or the collection was empty,
            // which gives null.
            if (i < collection.Count && collection[i].Originator == from)
                return collection[i];
            return null;
        }

        /// <summary>
        /// Handles cancel from the toolbar and the context menu. Cancelling a request that is
        /// already canceled also marks it deleted.
        /// </summary>
        private void m_btnCancelIt_Click(object sender, EventArgs e)
        {
            // Responses are always practice responses
            if (m_Data.Request.Status == AppointmentStatuses.Canceled)
                // Delete
                m_Data.Request.IsDeleted = true;
            // The response in m_Data is stamped as a practice response with the current UTC time.
            // The request status is then set to canceled before anything is written.
            m_Data.Response.Originator = "PRACTICE";
            m_Data.Response.ResponseTimestamp = DateTime.UtcNow;
            m_Data.Request.Status = AppointmentStatuses.Canceled;

            try
            {
                // The request and response are saved and then exported inside one transactional
                // block. Complete is called only after all four calls return without throwing.
                using (ClientDatabaseConnection ctx = new ClientDatabaseConnection())
                using (TransactionalBlock tl = new TransactionalBlock(ctx))
                {
                    m_Data.Request.Save(ctx, this.Session.CurrentUser);
                    m_Data.Response.Save(ctx, this.Session.CurrentUser);
                    m_Data.Request.Export(ctx, this.Session.CurrentUser);
                    m_Data.Response.Export(ctx, this.Session.CurrentUser);

                    // Handled-event and Next run only after the block completes. If any step
                    // throws, the dialog stays on the same request and shows the error.
                    tl.Complete();
                }

                //Raise the request handled event
                GaldaRelEvents.AppointmentRequestHandled.Raise(this, new AppointmentEventArgs(m_Data.Request.Id));

                //Next, don't put this on the queue
                Next(false);
            }
            catch (ValidationFailedException exc)
            {
                using (frmValidationErrors dlg = ((IGaldaRelFactory)this).CreateInstance<frmValidationErrors>())
                {
                    if (dlg != null)
                    {
                        dlg.Errors = exc.Errors;
                        dlg.ShowFormModal();
                    }
                }
            }
            catch (System.Exception exc)
            {
                bool bVal = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(exc);
                ExceptionHandler.ShowGUI = bVal;
            }
        }

        /// <summary>
        /// OnShown and ObjectToForm read this, so it must be set before the form is shown.
        /// </summary>
        public Modes Mode
        {
            get { return m_Mode; }
            set { m_Mode = value; }
        }

        private void m_btnOpenChart_Click(object sender, EventArgs e)
        {
            // Opening the chart needs a loaded patient record; with none, the click does nothing,
            // and errors from the chart request are swallowed.
            if (m_Data.Patient != null)
            {
                try
                {
                    GaldaRelServices.FireGoToPatientChart(this.m_Data.Patient.Id);
                }
                catch { }
            }
        }

        private void m_btnAddToDoTask_Click(object sender, EventArgs e)
        {
            // The task is linked to the loaded patient when there is one, and to no patient
            // otherwise.
            string[] patientList = null;

            if (m_Data.Patient != null)
            {
                patientList = new string[] { m_Data.Patient.Id };
            }

            string description = "Patient Portal Appointment Request";
            string note = m_Data.Request.ToString();
            // The note is the request's ToString text, cut to its first 1000 characters; for
            // example, a 1500-character text keeps characters 0 to 999.
            if (note.Length > 1000)
                note = note.Substring(0, 1000);
            if (patientList == null)
                // Task code for In Box Item
                GaldaRelServices.CreateNewTask(null, description, "c1836f42-f079-4fc3-8167-83e621deb88d", note, false);
            else
                // Task code for In Box Item
                GaldaRelServices.CreateNewTask(patientList, description, "c1836f42-f079-4fc3-8167-83e621deb88d", note, false);
        }

        private void m_btnAddComment_Click(object sender, EventArgs e)
        {
            // Both the panel button and the toolbar comment button run this handler.
            using (frmEnterComment dlg = Factory.CreateInstance<frmEnterComment>())
            {
                dlg.DefaultResponseCategory = DefaultResponseCategory.None;
                dlg.AddResponsesVariables(this.Session, this.m_Data.Patient);

                dlg.Icon = this.Icon;

                if (dlg.ShowFormModal() == DialogResult.OK)
                {
                    // The new note gets a fresh GUID id, is tied to the current request id, is
                    // marked dirty and typed as a practice note. It is not written to the database
                    // until Save is clicked.
                    GaldaRelObjectNote newnote = new GaldaRelObjectNote();

                    newnote.CreatedByFirstName = this.Session.CurrentUser.Person.FirstName;
                    newnote.CreatedByLastName = this.Session.CurrentUser.Person.LastName;
                    newnote.Id = Guid.NewGuid().ToString();
                    newnote.IsDirty = true;
                    newnote.ObjectId = m_Data.Request.Id;
                    newnote.Text = dlg.CommentText;
                    newnote.Type = GaldaRelObjectNoteTypes.Practice;

                    // Inserting at index 0 puts the note first in the rebuilt HTML. Save is
                    // enabled so the change can be written.
                    m_Data.Request.Notes.Insert(0, newnote);
                    m_WebBrowser.DocumentText = BuildNotesHTML();

                    m_btnSave.Enabled = true;
                }
            }
        }

        /// <summary>
        /// Writes the request through Request.Save with the current user; the form stays on the
        /// same request.
        /// </summary>
        private void m_btnSave_Click(object sender, EventArgs e)
        {
            using (ClientDatabaseConnection ctx = new ClientDatabaseConnection())
                m_Data.Request.Save(ctx, this.Session.CurrentUser);
        }

        private void m_btnToolbarReply_Click(object sender, EventArgs e)
        {
            using (frmApptBook dlg = ((IGaldaRelFactory)this).CreateInstance<frmApptBook>())
            {
                dlg.Icon = this.Icon;
                dlg.Patient = m_Data.Patient;
                // The booking dialog receives the same patient and request objects held in m_Data.
                dlg.Request = m_Data.Request;

                // A confirmed booking moves on without pushing the handled request onto the back
                // stack; a canceled dialog keeps it on screen.
                if (dlg.ShowFormModal() == DialogResult.OK)
                {
                    Next(false);
                }
            }
        }

        private void m_btnForward_Click(object sender, EventArgs e)
        {
            using (frmForwardItem dlg = ((IGaldaRelFactory)this).CreateInstance<frmForwardItem>())
            {
                if (dlg == null)
                    return;

                dlg.Icon = this.Icon;
                // The description format gets the patient record's name string when a patient is
                // loaded, and otherwise the request's last and first name joined with a comma.
                dlg.ItemDescription = string.Format(m_sAppointmentRequestFrom.Value, (this.m_Data.Patient != null) ? this.m_Data.Patient.BuildNameString() : string.Format("{0}, {1}", this.m_Data.Request.PatientLastName, this.m_Data.Request.PatientFirstName));
                dlg.ItemId = this.m_Data.Request.Id;
                dlg.Thread = this.m_Data.Request.Notes;
                if (dlg.ShowFormModal() == DialogResult.OK)
                {
                    // The chosen principal and its type are written to the request and saved, and
                    // then the whole dialog closes instead of moving to the next queued item.
                    m_Data.Request.AssignedTo = dlg.SelectedPrincipal;
                    m_Data.Request.AssignedToType = dlg.SelectedPrincipalType;

                    using (ClientDatabaseConnection ctx = new ClientDatabaseConnection())
                        m_Data.Request.Save(ctx, this.Session.CurrentUser);
                    Close();
                }
            }
        }

        #endregion

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // The components container owns the timer, tooltip and image list created with it in
            // InitializeComponent, so disposing it releases them.
            if (disposing)
            {
                if (components != null)
                    components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmAppointmentRequest));
            this.m_ToolStripContainer = new System.Windows.Forms.ToolStripContainer();
            this.m_pnlFormFill = new System.Windows.Forms.Panel();
            this.m_lblProxyName = new System.Windows.Forms.Label();
            this.m_btnAddComment = new System.Windows.Forms.Button();
            this.m_Tabs = new System.Windows.Forms.TabControl();
            this.m_tpRequested = new System.Windows.Forms.TabPage();
            this.panel2 = new System.Windows.Forms.Panel();
            this.m_btnNext = new System.Windows.Forms.Button();
            this.m_btnBack = new System.Windows.Forms.Button();
            this.m_pnlRequestDetails = new System.Windows.Forms.Panel();
            this.panel3 = new System.Windows.Forms.Panel();
            this.m_WebBrowser = new System.Windows.Forms.WebBrowser();
            this.m_pnlRequest = new System.Windows.Forms.GroupBox();
            this.m_txtReason = new System.Windows.Forms.TextBox();
            this.m_lblProviderCaption = new System.Windows.Forms.Label();
            this.m_lblRequestedProvider = new System.Windows.Forms.Label();
            this.m_lblRequestedLocation = new System.Windows.Forms.Label();
            this.m_txtRequestPatSched = new System.Windows.Forms.TextBox();
            this.m_lblPatSched = new System.Windows.Forms.Label();
            this.m_lblReqDateTimeCaption = new System.Windows.Forms.Label();
            this.m_lblRequestedLocationCaption = new System.Windows.Forms.Label();
            this.m_lblRequestedDateTime = new System.Windows.Forms.Label();
            this.m_lblReasonCaption = new System.Windows.Forms.Label();
            this.m_pnlStatus = new System.Windows.Forms.Panel();
            this.m_lblStatusValue = new System.Windows.Forms.Label();
            this.m_lblStatus = new System.Windows.Forms.Label();
            this.m_lblApptSubCategory = new System.Windows.Forms.Label();
            this.m_lblPriority = new System.Windows.Forms.Label();
            this.m_lblMsgSubCategoryCaption = new System.Windows.Forms.Label();
            this.m_lblPriorityValue = new System.Windows.Forms.Label();
            this.m_lblReceivedValue = new System.Windows.Forms.Label();
            this.m_lblReceived = new System.Windows.Forms.Label();
            this.m_pnlPatientInfo = new System.Windows.Forms.Panel();
            this.m_lblWorkPhone = new System.Windows.Forms.Label();
            this.m_lblWorkPhoneCap = new System.Windows.Forms.Label();
            this.m_lblHomePhone = new System.Windows.Forms.Label();
            this.m_lblHomePhoneCaption = new System.Windows.Forms.Label();
            this.m_lblDateOfBirth = new System.Windows.Forms.Label();
            this.m_lblDateOfBirthCaption = new System.Windows.Forms.Label();
            this.m_lblNameCaption = new System.Windows.Forms.Label();
            this.m_lblPatientName = new System.Windows.Forms.Label();
            this.m_Toolbar = new System.Windows.Forms.ToolStrip();
            this.m_btnSave = new System.Windows.Forms.ToolStripButton();
            this.m_btnForward = new System.Windows.Forms.ToolStripButton();
            this.m_btnToolbarReply = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.m_btnAddToDoTask = new System.Windows.Forms.ToolStripButton();
            this.m_btnOpenChart = new System.Windows.Forms.ToolStripButton();
            this.m_btnAddComments = new System.Windows.Forms.ToolStripButton();
            this.m_tmrNextLoaded = new System.Windows.Forms.Timer(this.components);
            this.m_sNoProviderRequested = new GalraNo.GaldaRel.UI.LocalizableString();
            this.m_sNotSpecified = new GalraNo.GaldaRel.UI.LocalizableString();
            this.m_sBadTime = new GalraNo.GaldaRel.UI.LocalizableString();
            this.m_sStatusPending = new GalraNo.GaldaRel.UI.LocalizableString();
            this.m_sStatusAwaitingPractice = new GalraNo.GaldaRel.UI.LocalizableString();
            this.m_Tooltips = new System.Windows.Forms.ToolTip(this.components);
            this.m_ilButtonImages = new System.Windows.Forms.ImageList(this.components);
            this.m_sAppointmentRequestFrom = new GalraNo.GaldaRel.UI.LocalizableString();
            this.m_sStatusAccepted = new GalraNo.GaldaRel.UI.LocalizableString();
            this.m_ToolStripContainer.ContentPanel.SuspendLayout();
            this.m_ToolStripContainer.TopToolStripPanel.SuspendLayout();
            this.m_ToolStripContainer.SuspendLayout();
            this.m_pnlFormFill.SuspendLayout();
            this.m_Tabs.SuspendLayout();
            this.m_tpRequested.SuspendLayout();
            this.panel2.SuspendLayout();
            this.m_pnlRequestDetails.SuspendLayout();
            this.panel3.SuspendLayout();
            this.m_pnlRequest.SuspendLayout();
            this.m_pnlStatus.SuspendLayout();
            this.m_pnlPatientInfo.SuspendLayout();
            this.m_Toolbar.SuspendLayout();
            this.SuspendLayout();
            // 
            // m_ToolStripContainer
            // 
            // 
            // m_ToolStripContainer.ContentPanel
            // 
            this.m_ToolStripContainer.ContentPanel.Controls.Add(this.m_pnlFormFill);
            resources.ApplyResources(this.m_ToolStripContainer.ContentPanel, "m_ToolStripContainer.ContentPanel");
            resources.ApplyResources(this.m_ToolStripContainer, "m_ToolStripContainer");
            this.m_ToolStripContainer.Name = "m_ToolStripContainer";
            // 
            // m_ToolStripContainer.TopToolStripPanel
            // 
            this.m_ToolStripContainer.TopToolStripPanel.Controls.Add(this.m_Toolbar);
            // 
            // m_pnlFormFill
            // 
            this.m_pnlFormFill.Controls.Add(this.m_lblProxyName);
            this.m_pnlFormFill.Controls.Add(this.m_btnAddComment);
            this.m_pnlFormFill.Controls.Add(this.m_Tabs);
            resources.ApplyResources(this.m_pnlFormFill, "m_pnlFormFill");
            this.m_pnlFormFill.Name = "m_pnlFormFill";
            // 
            // m_lblProxyName
            // 
            resources.ApplyResources(this.m_lblProxyName, "m_lblProxyName");
            this.m_lblProxyName.Name = "m_lblProxyName";
            // 
            // m_btnAddComment
            // 
            resources.ApplyResources(this.m_btnAddComment, "m_btnAddComment");
            this.m_btnAddComment.Name = "m_btnAddComment";
            this.m_btnAddComment.UseVisualStyleBackColor = true;
            this.m_btnAddComment.Click += new System.EventHandler(this.m_btnAddComment_Click);
            // 
            // m_Tabs
            // 
            resources.ApplyResources(this.m_Tabs, "m_Tabs");
            this.m_Tabs.Controls.Add(this.m_tpRequested);
            this.m_Tabs.Name = "m_Tabs";
            this.m_Tabs.SelectedIndex = 0;
            // 
            // m_tpRequested
            // 
            this.m_tpRequested.Controls.Add(this.panel2);
            this.m_tpRequested.Controls.Add(this.m_pnlRequestDetails);
            this.m_tpRequested.Controls.Add(this.m_pnlStatus);
            this.m_tpRequested.Controls.Add(this.m_pnlPatientInfo);
            resources.ApplyResources(this.m_tpRequested, "m_tpRequested");
            this.m_tpRequested.Name = "m_tpRequested";
            this.m_tpRequested.UseVisualStyleBackColor = true;
            // 
            // panel2
            // 
            resources.ApplyResources(this.panel2, "panel2");
            this.panel2.Controls.Add(this.m_btnNext);
            this.panel2.Controls.Add(this.m_btnBack);
            this.panel2.Name = "panel2";
            // 
            // m_btnNext
            // 
            resources.ApplyResources(this.m_btnNext, "m_btnNext");
            this.m_btnNext.Name = "m_btnNext";
            this.m_btnNext.UseVisualStyleBackColor = true;
            this.m_btnNext.Click += new System.EventHandler(this.m_btnNext_Click);
            // 
            // m_btnBack
            // 
            resources.ApplyResources(this.m_btnBack, "m_btnBack");
            this.m_btnBack.Name = "m_btnBack";
            this.m_btnBack.UseVisualStyleBackColor = true;
            this.m_btnBack.Click += new System.EventHandler(this.m_btnBack_Click);
            // 
            // m_pnlRequestDetails
            // 
            resources.ApplyResources(this.m_pnlRequestDetails, "m_pnlRequestDetails");
            this.m_pnlRequestDetails.BackColor = System.Drawing.SystemColors.Control;
            this.m_pnlRequestDetails.Controls.Add(this.panel3);
            this.m_pnlRequestDetails.Controls.Add(this.m_pnlRequest);
            this.m_pnlRequestDetails.Name = "m_pnlRequestDetails";
            // 
            // panel3
            // 
            resources.ApplyResources(this.panel3, "panel3");
            this.panel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.panel3.Controls.Add(this.m_WebBrowser);
            this.panel3.Name = "panel3";
            // 
            // m_WebBrowser
            // 
            resources.ApplyResources(this.m_WebBrowser, "m_WebBrowser");
            this.m_WebBrowser.MinimumSize = new System.Drawing.Size(20, 20);
            this.m_WebBrowser.Name = "m_WebBrowser";
            // 
            // m_pnlRequest
            // 
            resources.ApplyResources(this.m_pnlRequest, "m_pnlRequest");
            this.m_pnlRequest.Controls.Add(this.m_txtReason);
            this.m_pnlRequest.Controls.Add(this.m_lblProviderCaption);
            this.m_pnlRequest.Controls.Add(this.m_lblRequestedProvider);
            this.m_pnlRequest.Controls.Add(this.m_lblRequestedLocation);
            this.m_pnlRequest.Controls.Add(this.m_txtRequestPatSched);
            this.m_pnlRequest.Controls.Add(this.m_lblPatSched);
            this.m_pnlRequest.Controls.Add(this.m_lblReqDateTimeCaption);
            this.m_pnlRequest.Controls.Add(this.m_lblRequestedLocationCaption);
            this.m_pnlRequest.Controls.Add(this.m_lblRequestedDateTime);
            this.m_pnlRequest.Controls.Add(this.m_lblReasonCaption);
            this.m_pnlRequest.Name = "m_pnlRequest";
            this.m_pnlRequest.TabStop = false;
            // 
            // m_txtReason
            // 
            resources.ApplyResources(this.m_txtReason, "m_txtReason");
            this.m_txtReason.BackColor = System.Drawing.SystemColors.Control;
            this.m_txtReason.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.m_txtReason.Name = "m_txtReason";
            this.m_txtReason.ReadOnly = true;
            this.m_txtReason.TabStop = false;
            // 
            // m_lblProviderCaption
            // 
            resources.ApplyResources(this.m_lblProviderCaption, "m_lblProviderCaption");
            this.m_lblProviderCaption.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblProviderCaption.Name = "m_lblProviderCaption";
            // 
            // m_lblRequestedProvider
            // 
            resources.ApplyResources(this.m_lblRequestedProvider, "m_lblRequestedProvider");
            this.m_lblRequestedProvider.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Large_Label_Font;
            this.m_lblRequestedProvider.Name = "m_lblRequestedProvider";
            // 
            // m_lblRequestedLocation
            // 
            resources.ApplyResources(this.m_lblRequestedLocation, "m_lblRequestedLocation");
            this.m_lblRequestedLocation.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Large_Label_Font;
            this.m_lblRequestedLocation.Name = "m_lblRequestedLocation";
            // 
            // m_txtRequestPatSched
            // 
            resources.ApplyResources(this.m_txtRequestPatSched, "m_txtRequestPatSched");
            this.m_txtRequestPatSched.BackColor = System.Drawing.SystemColors.Control;
            this.m_txtRequestPatSched.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.m_txtRequestPatSched.Name = "m_txtRequestPatSched";
            this.m_txtRequestPatSched.ReadOnly = true;
            this.m_txtRequestPatSched.TabStop = false;
            // 
            // m_lblPatSched
            // 
            resources.ApplyResources(this.m_lblPatSched, "m_lblPatSched");
            this.m_lblPatSched.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblPatSched.Name = "m_lblPatSched";
            // 
            // m_lblReqDateTimeCaption
            // 
            resources.ApplyResources(this.m_lblReqDateTimeCaption, "m_lblReqDateTimeCaption");
            this.m_lblReqDateTimeCaption.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblReqDateTimeCaption.Name = "m_lblReqDateTimeCaption";
            // 
            // m_lblRequestedLocationCaption
            // 
            resources.ApplyResources(this.m_lblRequestedLocationCaption, "m_lblRequestedLocationCaption");
            this.m_lblRequestedLocationCaption.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblRequestedLocationCaption.Name = "m_lblRequestedLocationCaption";
            // 
            // m_lblRequestedDateTime
            // 
            resources.ApplyResources(this.m_lblRequestedDateTime, "m_lblRequestedDateTime");
            this.m_lblRequestedDateTime.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Large_Label_Font;
            this.m_lblRequestedDateTime.Name = "m_lblRequestedDateTime";
            // 
            // m_lblReasonCaption
            // 
            resources.ApplyResources(this.m_lblReasonCaption, "m_lblReasonCaption");
            this.m_lblReasonCaption.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblReasonCaption.Name = "m_lblReasonCaption";
            // 
            // m_pnlStatus
            // 
            resources.ApplyResources(this.m_pnlStatus, "m_pnlStatus");
            this.m_pnlStatus.Controls.Add(this.m_lblStatusValue);
            this.m_pnlStatus.Controls.Add(this.m_lblStatus);
            this.m_pnlStatus.Controls.Add(this.m_lblApptSubCategory);
            this.m_pnlStatus.Controls.Add(this.m_lblPriority);
            this.m_pnlStatus.Controls.Add(this.m_lblMsgSubCategoryCaption);
            this.m_pnlStatus.Controls.Add(this.m_lblPriorityValue);
            this.m_pnlStatus.Controls.Add(this.m_lblReceivedValue);
            this.m_pnlStatus.Controls.Add(this.m_lblReceived);
            this.m_pnlStatus.Name = "m_pnlStatus";
            // 
            // m_lblStatusValue
            // 
            resources.ApplyResources(this.m_lblStatusValue, "m_lblStatusValue");
            this.m_lblStatusValue.Name = "m_lblStatusValue";
            // 
            // m_lblStatus
            // 
            resources.ApplyResources(this.m_lblStatus, "m_lblStatus");
            this.m_lblStatus.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblStatus.Name = "m_lblStatus";
            // 
            // m_lblApptSubCategory
            // 
            resources.ApplyResources(this.m_lblApptSubCategory, "m_lblApptSubCategory");
            this.m_lblApptSubCategory.Name = "m_lblApptSubCategory";
            // 
            // m_lblPriority
            // 
            resources.ApplyResources(this.m_lblPriority, "m_lblPriority");
            this.m_lblPriority.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblPriority.Name = "m_lblPriority";
            // 
            // m_lblMsgSubCategoryCaption
            // 
            resources.ApplyResources(this.m_lblMsgSubCategoryCaption, "m_lblMsgSubCategoryCaption");
            this.m_lblMsgSubCategoryCaption.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblMsgSubCategoryCaption.Name = "m_lblMsgSubCategoryCaption";
            // 
            // m_lblPriorityValue
            // 
            resources.ApplyResources(this.m_lblPriorityValue, "m_lblPriorityValue");
            this.m_lblPriorityValue.Name = "m_lblPriorityValue";
            // 
            // m_lblReceivedValue
            // 
            resources.ApplyResources(this.m_lblReceivedValue, "m_lblReceivedValue");
            this.m_lblReceivedValue.Name = "m_lblReceivedValue";
            // 
            // m_lblReceived
            // 
            resources.ApplyResources(this.m_lblReceived, "m_lblReceived");
            this.m_lblReceived.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblReceived.Name = "m_lblReceived";
            // 
            // m_pnlPatientInfo
            // 
            resources.ApplyResources(this.m_pnlPatientInfo, "m_pnlPatientInfo");
            this.m_pnlPatientInfo.Controls.Add(this.m_lblWorkPhone);
            this.m_pnlPatientInfo.Controls.Add(this.m_lblWorkPhoneCap);
            this.m_pnlPatientInfo.Controls.Add(this.m_lblHomePhone);
            this.m_pnlPatientInfo.Controls.Add(this.m_lblHomePhoneCaption);
            this.m_pnlPatientInfo.Controls.Add(this.m_lblDateOfBirth);
            this.m_pnlPatientInfo.Controls.Add(this.m_lblDateOfBirthCaption);
            this.m_pnlPatientInfo.Controls.Add(this.m_lblNameCaption);
            this.m_pnlPatientInfo.Controls.Add(this.m_lblPatientName);
            this.m_pnlPatientInfo.Name = "m_pnlPatientInfo";
            // 
            // m_lblWorkPhone
            // 
            resources.ApplyResources(this.m_lblWorkPhone, "m_lblWorkPhone");
            this.m_lblWorkPhone.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblWorkPhone.Name = "m_lblWorkPhone";
            // 
            // m_lblWorkPhoneCap
            // 
            resources.ApplyResources(this.m_lblWorkPhoneCap, "m_lblWorkPhoneCap");
            this.m_lblWorkPhoneCap.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblWorkPhoneCap.Name = "m_lblWorkPhoneCap";
            // 
            // m_lblHomePhone
            // 
            resources.ApplyResources(this.m_lblHomePhone, "m_lblHomePhone");
            this.m_lblHomePhone.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblHomePhone.Name = "m_lblHomePhone";
            // 
            // m_lblHomePhoneCaption
            // 
            resources.ApplyResources(this.m_lblHomePhoneCaption, "m_lblHomePhoneCaption");
            this.m_lblHomePhoneCaption.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblHomePhoneCaption.Name = "m_lblHomePhoneCaption";
            // 
            // m_lblDateOfBirth
            // 
            resources.ApplyResources(this.m_lblDateOfBirth, "m_lblDateOfBirth");
            this.m_lblDateOfBirth.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblDateOfBirth.Name = "m_lblDateOfBirth";
            // 
            // m_lblDateOfBirthCaption
            // 
            resources.ApplyResources(this.m_lblDateOfBirthCaption, "m_lblDateOfBirthCaption");
            this.m_lblDateOfBirthCaption.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblDateOfBirthCaption.Name = "m_lblDateOfBirthCaption";
            // 
            // m_lblNameCaption
            // 
            resources.ApplyResources(this.m_lblNameCaption, "m_lblNameCaption");
            this.m_lblNameCaption.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblNameCaption.Name = "m_lblNameCaption";
            // 
            // m_lblPatientName
            // 
            resources.ApplyResources(this.m_lblPatientName, "m_lblPatientName");
            this.m_lblPatientName.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblPatientName.Name = "m_lblPatientName";
            // 
            // m_Toolbar
            // 
            this.m_Toolbar.AllowMerge = false;
            this.m_Toolbar.CanOverflow = false;
            resources.ApplyResources(this.m_Toolbar, "m_Toolbar");
            this.m_Toolbar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.m_Toolbar.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_btnSave,
            this.m_btnForward,
            this.m_btnToolbarReply,
            this.toolStripSeparator1,
            this.m_btnAddToDoTask,
            this.m_btnOpenChart,
            this.m_btnAddComments});
            this.m_Toolbar.Name = "m_Toolbar";
            // 
            // m_btnSave
            // 
            resources.ApplyResources(this.m_btnSave, "m_btnSave");
            this.m_btnSave.Image = global::GalraNo.GaldaRel.UI.Properties.Resources.imgSave_16x16;
            this.m_btnSave.Name = "m_btnSave";
            this.m_btnSave.Click += new System.EventHandler(this.m_btnSave_Click);
            // 
            // m_btnForward
            // 
            resources.ApplyResources(this.m_btnForward, "m_btnForward");
            this.m_btnForward.Image = global::GalraNo.GaldaRel.UI.Properties.Resources.imgForward_16x16;
            this.m_btnForward.Name = "m_btnForward";
            this.m_btnForward.Click += new System.EventHandler(this.m_btnForward_Click);
            // 
            // m_btnToolbarReply
            // 
            resources.ApplyResources(this.m_btnToolbarReply, "m_btnToolbarReply");
            this.m_btnToolbarReply.Image = global::GalraNo.GaldaRel.UI.Properties.Resources.imgMail_RepliedTo_16x16;
            this.m_btnToolbarReply.Margin = new System.Windows.Forms.Padding(0, 1, 2, 2);
            this.m_btnToolbarReply.Name = "m_btnToolbarReply";
            this.m_btnToolbarReply.Click += new System.EventHandler(this.m_btnToolbarReply_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            resources.ApplyResources(this.toolStripSeparator1, "toolStripSeparator1");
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
            // m_btnAddComments
            // 
            resources.ApplyResources(this.m_btnAddComments, "m_btnAddComments");
            this.m_btnAddComments.Image = global::GalraNo.GaldaRel.UI.Properties.Resources.imgFile_16x16;
            this.m_btnAddComments.Name = "m_btnAddComments";
            this.m_btnAddComments.Click += new System.EventHandler(this.m_btnAddComment_Click);
            // 
            // m_tmrNextLoaded
            // 
            this.m_tmrNextLoaded.Interval = 350;
            this.m_tmrNextLoaded.Tick += new System.EventHandler(this.m_tmrNextLoaded_Tick);
            // 
            // m_sNoProviderRequested
            // 
            resources.ApplyResources(this.m_sNoProviderRequested, "m_sNoProviderRequested");
            // 
            // m_sNotSpecified
            // 
            this.m_sNotSpecified.Description = null;
            resources.ApplyResources(this.m_sNotSpecified, "m_sNotSpecified");
            // 
            // m_sBadTime
            // 
            this.m_sBadTime.Description = null;
            resources.ApplyResources(this.m_sBadTime, "m_sBadTime");
            // 
            // m_sStatusPending
            // 
            this.m_sStatusPending.Description = null;
            resources.ApplyResources(this.m_sStatusPending, "m_sStatusPending");
            // 
            // m_sStatusAwaitingPractice
            // 
            this.m_sStatusAwaitingPractice.Description = null;
            resources.ApplyResources(this.m_sStatusAwaitingPractice, "m_sStatusAwaitingPractice");
            // 
            // m_Tooltips
            // 
            this.m_Tooltips.AutomaticDelay = 75;
            this.m_Tooltips.AutoPopDelay = 5000000;
            this.m_Tooltips.InitialDelay = 75;
            this.m_Tooltips.IsBalloon = true;
            this.m_Tooltips.ReshowDelay = 15;
            // 
            // m_ilButtonImages
            // 
            this.m_ilButtonImages.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
            resources.ApplyResources(this.m_ilButtonImages, "m_ilButtonImages");
            this.m_ilButtonImages.TransparentColor = System.Drawing.Color.Magenta;
            // 
            // m_sAppointmentRequestFrom
            // 
            this.m_sAppointmentRequestFrom.Description = null;
            resources.ApplyResources(this.m_sAppointmentRequestFrom, "m_sAppointmentRequestFrom");
            // 
            // m_sStatusAccepted
            // 
            this.m_sStatusAccepted.Description = null;
            resources.ApplyResources(this.m_sStatusAccepted, "m_sStatusAccepted");
            // 
            // frmAppointmentRequest
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.m_ToolStripContainer);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.Name = "frmAppointmentRequest";
            this.m_ToolStripContainer.ContentPanel.ResumeLayout(false);
            this.m_ToolStripContainer.TopToolStripPanel.ResumeLayout(false);
            this.m_ToolStripContainer.TopToolStripPanel.PerformLayout();
            this.m_ToolStripContainer.ResumeLayout(false);
            this.m_ToolStripContainer.PerformLayout();
            this.m_pnlFormFill.ResumeLayout(false);
            this.m_pnlFormFill.PerformLayout();
            this.m_Tabs.ResumeLayout(false);
            this.m_tpRequested.ResumeLayout(false);
            this.panel2.ResumeLayout(false);
            this.m_pnlRequestDetails.ResumeLayout(false);
            this.panel3.ResumeLayout(false);
            this.m_pnlRequest.ResumeLayout(false);
            this.m_pnlRequest.PerformLayout();
            this.m_pnlStatus.ResumeLayout(false);
            this.m_pnlStatus.PerformLayout();
            this.m_pnlPatientInfo.ResumeLayout(false);
            this.m_pnlPatientInfo.PerformLayout();
            this.m_Toolbar.ResumeLayout(false);
            this.m_Toolbar.PerformLayout();
            this.ResumeLayout(false);

        }

        /// <summary>
        /// Container that the timer, tooltip and image list are added to; Dispose releases them
        /// through it.
        /// </summary>
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.Panel m_pnlFormFill;
        /// <summary>
        /// Its designer text is saved in the constructor as m_NullReceivedText and shown again for
        /// requests with no received time.
        /// </summary>
        private System.Windows.Forms.Label m_lblReceivedValue;
        private System.Windows.Forms.Label m_lblReceived;
        private System.Windows.Forms.Label m_lblPriorityValue;
        private System.Windows.Forms.Label m_lblPriority;
        /// <summary>
        /// Set first from GetStatusString and then, for pending and reply-received requests,
        /// replaced with localized text.
        /// </summary>
        private System.Windows.Forms.Label m_lblStatusValue;
        private System.Windows.Forms.Label m_lblStatus;
        /// <summary>
        /// One-shot delay between a Next or Previous fetch and the form refill; the Tick handler
        /// stops it each time.
        /// </summary>
        private System.Windows.Forms.Timer m_tmrNextLoaded;
        /// <summary>
        /// Localized text shown when a request names no provider.
        /// </summary>
        private LocalizableString m_sNoProviderRequested;
        private System.Windows.Forms.Label m_lblMsgSubCategoryCaption;
        private System.Windows.Forms.TabControl m_Tabs;
        private System.Windows.Forms.TabPage m_tpRequested;
        /// <summary>
        /// Localized text shown in place of an empty requested time block.
        /// </summary>
        private LocalizableString m_sNotSpecified;
        private LocalizableString m_sBadTime;
        /// <summary>
        /// Localized status texts that replace the fixed English status for pending requests and
        /// for replies that are awaiting practice action.
        /// </summary>
        private LocalizableString m_sStatusPending;
        private LocalizableString m_sStatusAwaitingPractice;
        private System.Windows.Forms.Panel m_pnlPatientInfo;
        private System.Windows.Forms.Label m_lblDateOfBirth;
        private System.Windows.Forms.Label m_lblDateOfBirthCaption;
        private System.Windows.Forms.Label m_lblNameCaption;
        private System.Windows.Forms.Label m_lblPatientName;
        private System.Windows.Forms.Label m_lblApptSubCategory;
        private System.Windows.Forms.Panel m_pnlStatus;
        private System.Windows.Forms.Label m_lblWorkPhone;
        private System.Windows.Forms.Label m_lblWorkPhoneCap;
        private System.Windows.Forms.Label m_lblHomePhone;
        private System.Windows.Forms.Label m_lblHomePhoneCaption;
        private System.Windows.Forms.Panel m_pnlRequestDetails;
        private System.Windows.Forms.ToolStrip m_Toolbar;
        private System.Windows.Forms.Panel panel2;
        /// <summary>
        /// Enabled only while ids remain in the forward queue.
        /// </summary>
        private System.Windows.Forms.Button m_btnNext;
        /// <summary>
        /// Enabled only while the back stack holds ids.
        /// </summary>
        private System.Windows.Forms.Button m_btnBack;
        private System.Windows.Forms.GroupBox m_pnlRequest;
        private System.Windows.Forms.TextBox m_txtReason;
        private System.Windows.Forms.Label m_lblProviderCaption;
        private System.Windows.Forms.Label m_lblRequestedProvider;
        private System.Windows.Forms.Label m_lblRequestedLocation;
        /// <summary>
        /// Read-only box whose original text is the format string kept in
        /// m_sRequestPatientSchedText.
        /// </summary>
        private System.Windows.Forms.TextBox m_txtRequestPatSched;
        private System.Windows.Forms.Label m_lblPatSched;
        private System.Windows.Forms.Label m_lblReqDateTimeCaption;
        private System.Windows.Forms.Label m_lblRequestedLocationCaption;
        private System.Windows.Forms.Label m_lblRequestedDateTime;
        private System.Windows.Forms.Label m_lblReasonCaption;
        private System.Windows.Forms.ToolTip m_Tooltips;
        private System.Windows.Forms.ImageList m_ilButtonImages;
        private System.Windows.Forms.ToolStripContainer m_ToolStripContainer;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripButton m_btnAddToDoTask;
        private System.Windows.Forms.ToolStripButton m_btnOpenChart;
        private System.Windows.Forms.ToolStripButton m_btnToolbarReply;
        private System.Windows.Forms.Panel panel3;
        /// <summary>
        /// Shows the notes HTML from BuildNotesHTML, rebuilt on every fill and after each added
        /// comment.
        /// </summary>
        private System.Windows.Forms.WebBrowser m_WebBrowser;
        private System.Windows.Forms.Button m_btnAddComment;
        /// <summary>
        /// Enabled when a comment is added, and turned off when the request is replied to, booked
        /// or canceled.
        /// </summary>
        private System.Windows.Forms.ToolStripButton m_btnSave;
        private System.Windows.Forms.ToolStripButton m_btnForward;
        /// <summary>
        /// Format string with one placeholder for the patient name, used for the forwarding
        /// description.
        /// </summary>
        private LocalizableString m_sAppointmentRequestFrom;
        /// <summary>
        /// Localized status text for a reply-received request that has an approved date.
        /// </summary>
        private LocalizableString m_sStatusAccepted;
        /// <summary>
        /// Shows "Sent By : " and the proxy's full name, or nothing when no proxy is loaded.
        /// </summary>
        private System.Windows.Forms.Label m_lblProxyName;
        /// <summary>
        /// Toolbar twin of m_btnAddComment and wired to the same click handler; the response view
        /// disables only the panel button.
        /// </summary>
        private System.Windows.Forms.ToolStripButton m_btnAddComments;
    }
}
