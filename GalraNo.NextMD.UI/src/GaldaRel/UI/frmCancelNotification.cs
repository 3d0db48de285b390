using System;
using System.Windows.Forms;
using System.Text;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Xml;
using System.Diagnostics.CodeAnalysis;

using GalraNo.GaldaRel.Data;
using GalraNo.Core.ExceptionHandling;
using GalraNo.GaldaRel;
using GalraNo.GaldaRel.Appointments;
using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Practice;

namespace GalraNo.GaldaRel.UI
{
    /// <summary>
    /// Shows a notification that a patient cancelled an appointment and lets
    /// the practice staff act on it.
    /// </summary>
    [DesignerCategory("Form")]
    [SuppressMessage("Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling", Justification = "This class is made to handle the effort required to setup the necessary handling of the appointment booking Web service response.")]
    internal partial class frmCancelNotification : FormBase
    {
        #region Instance Attributes

        #region Private Attributes
        /// <summary>
        /// Request data wrapped in a simple class structure to make operating
        /// on it easier.
        /// </summary>
        private ApptReqObjectModel m_Data;
        /// <summary>
        /// Checked when forwarding to decide whether the responses are charted.
        /// </summary>
        private bool m_ChartForward = true;

        /// <summary>
        /// Text shown for the received date when the request has none.
        /// </summary>
        private string m_NullReceivedText;

        /// <summary>
        /// Ids still to show. The head is removed when an item is loaded.
        /// </summary>
        private List<string> m_AppointmentQueue;

        /// <summary>
        /// Ids already shown, newest first. Created on the first Next.
        /// </summary>
        private List<string> m_BackQueue;

        /// <summary>
        /// Requested appointment text that needs to be translated from database
        /// </summary>
        private string m_sRequestPatientSchedText;

        /// <summary>
        /// Default text for the page, used to manage appending status
        /// information to the title.
        /// </summary>
        private string m_DefaultText;

        /// <summary>
        /// Chooses which load and display path OnShown and ObjectToForm take.
        /// </summary>
        private Modes m_Mode;

        private MsgSubCategoriesCollection m_SubCategories;

        private bool m_ShowDeleted;
        #endregion

        #endregion

        #region Instance Constructors

        /// <summary>
        /// Default Constructor
        /// </summary>
        public frmCancelNotification()
        {
            m_Mode = Modes.HandlingRequest;
            InitializeComponent();
            // Store the null value for the received text.
            m_NullReceivedText = m_lblReceivedValue.Text;
            m_lblStatusValue.Text = "Cancelled Appointment Notification";
            m_lblRequestedDateTime.Text = string.Empty;
            m_lblPatientName.Text = string.Empty;
            m_lblDateOfBirth.Text = string.Empty;
            m_lblHomePhone.Text = string.Empty;
            m_lblWorkPhone.Text = string.Empty;
            m_lblRequestedLocation.Text = string.Empty;
            m_AppointmentQueue = new List<string>();

            // Captured after InitializeComponent so it holds the designer caption, before any
            // status suffix is appended.
            m_DefaultText = Text;
        }
        #endregion

        /// <summary>
        /// This method fires base class processing and then displays the
        /// screen icon.
        /// </summary>
        protected override void OnLoad(EventArgs e)
        {
            // The active station id needs to be set before calling the base
            // class onload or the base class floating windows will get added
            // to the other station upon load.

            if (AppointmentQueue.Count > 0)
            {
                // The active station comes from the first queued id, which is only read here and
                // not removed; the item is dequeued later, when it is shown.
                ActiveStationID = AppointmentQueue[0];
            }

            // Runs after ActiveStationID is set, so the floating windows the base class creates
            // attach to this station.
            base.OnLoad(e);
            Icon = Properties.Resources.icoCalendar;
            // Paired with the Unsubscribe in OnClosed so the form does not stay reachable from the
            // event after it closes.
            GaldaRelEvents.NewApptRequest.Subscribe(CancelledAppointmentNotification);

            // if we are in ePM then dont show the add to do buttons - IPM-4733
            if (GaldaRelServices.HostApplication == GalraNo.NextMD.NextMDServices.HostApplicationType.EPM)
            {
                // The task button is hidden only when the host is ePM; every other host keeps it
                // visible.
                m_btnCancelAddToDoTask.Visible = false;

            }

        }

        /// <summary>
        /// This method unsubscribes from events.
        /// </summary>
        /// <param name="e">Event arguments</param>
        protected override void OnClosed(EventArgs e)
        {
            // Undoes the subscription made in OnLoad. It must come before base.OnClosed so no
            // event arrives while the form is shutting down.
            GaldaRelEvents.NewApptRequest.Unsubscribe(CancelledAppointmentNotification);
            base.OnClosed(e);
        }

        /// <summary>
        /// This method is called when the form is shown.
        /// </summary>
        /// <param name="e">Method arguments</param>
        protected override void OnShown(EventArgs e)
        {
            base.OnShown(e);

            try
            {
                // Mode must be set before the form is shown; changing it afterwards does not
                // reload anything.
                switch (m_Mode)
                {
                    case Modes.HandlingRequest:
                        OnShown_HandlingRequest();
                        break;
                    case Modes.ViewingResponse:
                        OnShown_ViewingResponse();
                        break;
                }

                // NQ09 execute patient inbox item opened action
                if (m_Data.Patient != null)
                {
                    // A failure in the opened action is swallowed so it cannot stop the item from
                    // being displayed.
                    try
                    {
                        GaldaRelServices.FirePatientInboxItemOpened(m_Data.Patient.Id);
                    }
                    catch { }
                }

            }
            catch (Exception ex)
            {
                // ShowGUI is forced on so this one exception is shown to the user, then the
                // previous setting is restored so other callers keep their own preference.
                bool ssgui = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
                ExceptionHandler.ShowGUI = ssgui;
                // Next and OnShown_ViewingResponse disable the form while they load, so the form
                // is enabled again here. Otherwise an error would leave it locked.
                Enabled = true;
            }
        }

        /// <summary>
        /// Creates the HTML representation of the Note class used in this form.
        /// </summary>
        private string BuildNotesHTML()
        {
            // No XML declaration is written, so the browser document starts directly with the html
            // element. Indent only affects layout of the markup.
            XmlWriterSettings s = new XmlWriterSettings();
            s.OmitXmlDeclaration = true;
            s.Indent = true;

            // Create the stream I want to use
            TextWriter textWriter = new StringWriter();
            // Create the writer to the stream.
            XmlWriter w = XmlWriter.Create(textWriter, s);
            w.WriteStartElement("html");
            w.WriteStartElement("head");
            w.WriteStartElement("style");
            // WriteString escapes text, so the braces and colons of the style rules pass through
            // unchanged.
            w.WriteString("body {");
            w.WriteString("font-family: Arial; font-size: xx-small");
            w.WriteString("}\n");
            w.WriteString("table {");
            w.WriteString("font-family: Arial; font-size: xx-small");
            w.WriteString("}");
            w.WriteEndElement();
            w.WriteEndElement();
            w.WriteStartElement("body");
            // Notes are written in list order. New comments are inserted at index 0, so the newest
            // note appears first.
            foreach (GaldaRelObjectNote n in m_Data.Request.Notes)
            {
                w.WriteStartElement("p");
                n.WriteHTML(w);
                w.WriteEndElement();
            }
            w.WriteEndElement();     // </body>
            w.WriteEndElement();     // </html>
            // Flush pushes buffered output into the StringWriter; without it the returned string
            // can be cut short.
            w.Flush();

            // Load the writer into a string and assign to HTML
            return textWriter.ToString();
        }

        /// <summary>
        /// Event handler called when the new appointment request event fires.
        /// </summary>
        /// <param name="sender">Event sender</param>
        /// <param name="e">Event arguments</param>
        private void CancelledAppointmentNotification(object sender, AppointmentEventArgs e)
        {
        }

        /// <summary>
        /// Gets/Sets the list of appointment requests to handle.  Fed from
        /// message center, this is a key to the database.
        /// </summary>
        /// <remarks>
        /// Not localizable.
        /// </remarks>
        public List<string> AppointmentQueue
        {
            get { return m_AppointmentQueue; }
            set { m_AppointmentQueue = value; }
        }

        /// <summary>
        /// Gets/Sets the a flag indicating if we need to activate the ability to
        /// show deleted requests and responses.
        /// </summary>
        public bool ShowDeleted
        {
            get { return m_ShowDeleted; }
            set { m_ShowDeleted = value; }
        }

        /// <summary>
        /// Loads the display with appointment request/response information.
        /// Note that this routine only operates by referencing the Data
        /// property - the data property is filled in through other methods
        /// such as Next.
        /// </summary>
        private void ObjectToForm()
        {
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
        /// In request mode, loads the data and fills every field for the current item.
        /// </summary>
        private void ObjectToForm_HandlingRequest()
        {
            try
            {
                // Only the first display loads here. When m_Data already exists, it was filled by
                // Next or Previous and is shown as it is.
                if (m_Data == null)
                {
                    m_Data = new ApptReqObjectModel();
                    // Takes the head of the queue. If the queue is empty this throws, and the
                    // catch below reports the error.
                    string requestId = m_AppointmentQueue[0];
                    m_AppointmentQueue.RemoveAt(0);
                    using (ClientDatabaseConnection cdc = new ClientDatabaseConnection())
                    {
                        m_Data.Fetch(cdc, requestId,
                            Session.CurrentEnterprise.Id,
                            Session.CurrentPractice.Id);
                    }
                }

                // Request details must be filled before the notes HTML and the reason, because
                // those read from the same m_Data.Request.
                ObjectToFormPatientRequest(m_Data.Request);
                m_WebBrowser.DocumentText = BuildNotesHTML();

                // See if there is a response - if there is, show it.
                GaldaRelAppointmentResponse response = m_Data.GetLatestPatientResponse();
                // With no patient response, the reason is the request's own text, HTTP-decoded.
                // When a response exists, its message takes the place of the reason.
                if (response == null)
                {
                    m_txtReason.Text = m_Data.Request.HttpDecodedReason();
                }
                else
                {
                    m_txtReason.Text = response.Message;
                }

                ObjectToFormPatientInfo(m_Data.Request, m_Data.Patient);

                // Walks up the parent chain so the status labels stay enabled even when a
                // container was disabled. A child only shows as enabled when all its parents are.
                EnableReverseRecursive(m_lblStatusValue);
                EnableReverseRecursive(m_lblStatus);

                // For example "Cancel Notifications (Cancelled Appointment Notification)".
                // m_DefaultText holds the designer caption, so the suffix is never added twice.
                Text = m_DefaultText + " (" + m_lblStatusValue.Text + ")";

                m_lblApptSubCategory.Text = m_Data.MsgSubCategoryName;

                //Turn on the forward button.
                m_btnCancelForward.Enabled = true;
            }
            catch (Exception exception)
            {
                bool ssgui = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(exception);
                ExceptionHandler.ShowGUI = ssgui;
            }
        }

        /// <summary>
        /// Review mode only. Nothing can be edited, so the toolbar and tabs are turned off.
        /// </summary>
        private void ObjectToForm_ViewingResponse()
        {
            // Disable the toolbar and the tabs since this is just a review
            // activity.
            m_Toolbar.Enabled = false;
            m_Tabs.Enabled = false;
        }

        /// <summary>
        /// The phone and birth-date labels are set only when a value exists; otherwise they keep
        /// their current text.
        /// </summary>
        private void ObjectToFormPatientInfo(GaldaRelAppointmentRequest request, GaldaRelPatient patient)
        {
            // Name shown as "Last, First", e.g. "Smith, Ann".
            m_lblPatientName.Text = string.Format("{0}, {1}", request.PatientLastName, request.PatientFirstName);

            if (request.PatientHomePhone != null)
                m_lblHomePhone.Text = WinFormsUtility.FormatPhoneNumber(request.PatientHomePhone);

            if (request.PatientWorkPhone != null)
                m_lblWorkPhone.Text = WinFormsUtility.FormatPhoneNumber(request.PatientWorkPhone);

            // The patient can be null, and so can a known patient's birth date; both cases leave
            // the label untouched.
            if (patient != null && patient.BirthDate != null)
                m_lblDateOfBirth.Text = patient.BirthDate.Value.ToShortDateString();
        }

        private void ObjectToFormPatientRequest(GaldaRelAppointmentRequest request)
        {
            // The requested location wins over the approved one. If both are empty, the label is
            // left unchanged.
            if (!string.IsNullOrEmpty(request.RequestedLocationId))
            {
                m_lblRequestedLocation.Text = m_Data.TranslateLocationId(request.RequestedLocationId);
            }
            else if (!string.IsNullOrEmpty(request.ApprovedLocationId))
            {
                m_lblRequestedLocation.Text = m_Data.TranslateLocationId(request.ApprovedLocationId);
            }

            // Show the date and time of the cancelled appointment.
            m_lblRequestedDateTime.Text = request.CancelledApptDate + " " + request.CancelledApptStartTime;

            // A missing received time shows the designer placeholder captured in the constructor.
            // A present one is converted to local time.
            if (request.ReceivedWhen != null)
            {
                m_lblReceivedValue.Text = UtilityFunctions.GetLocalDateTime(request.ReceivedWhen).ToString();

            }
            else
                m_lblReceivedValue.Text = m_NullReceivedText;

            // Get the string translation of the requested schedule.
            string sRequestedDate1 = BuildRequestedTime(
                request.RequestedStartTime1,
                request.RequestedEndTime1,
                request.RequestedDays1);

            // An empty result means the patient gave neither times nor days, so the localized
            // "(Not specified)" text is shown.
            if (string.IsNullOrEmpty(sRequestedDate1))
            {
                sRequestedDate1 = m_sNotSpecified.Value;
            }

            string sRequestedDate2 = BuildRequestedTime(
                request.RequestedStartTime2,
                request.RequestedEndTime2,
                request.RequestedDays2);

            if (string.IsNullOrEmpty(sRequestedDate2))
            {
                sRequestedDate2 = m_sNotSpecified.Value;
            }

            // Get the string translation of the requested timeframe.
            string sRequestedTimeframe = string.Empty;
            // A timeframe outside these five cases leaves the text empty.
            switch (request.RequestedTimeframe)
            {
                case AppointmentTimeframes.ThisWeek:
                    sRequestedTimeframe = Properties.Resources.AppointmentTimeframes_ThisWeek;
                    break;
                case AppointmentTimeframes.NextWeek:
                    sRequestedTimeframe = Properties.Resources.AppointmentTimeframes_NextWeek;
                    break;
                case AppointmentTimeframes.ThisMonth:
                    sRequestedTimeframe = Properties.Resources.AppointmentTimeframes_ThisMonth;
                    break;
                case AppointmentTimeframes.NextMonth:
                    sRequestedTimeframe = Properties.Resources.AppointmentTimeframes_NextMonth;
                    break;
                case AppointmentTimeframes.WithinThreeMonths:
                    sRequestedTimeframe = Properties.Resources.AppointmentTimeframes_WithinThreeMonths;
                    break;
            }

            // If the request was sent by a proxy, show who sent it.
            m_lblProxyName.Text = (m_Data.ProxyPerson == null) ? string.Empty : "Sent By : " + m_Data.ProxyPerson.FullName;
        }

        /// <summary>
        /// Enables c and every ancestor up to the top-level control.
        /// </summary>
        private void EnableReverseRecursive(Control c)
        {
            while (c != null)
            {
                c.Enabled = true;
                c = c.Parent;
            }
        }

        /// <summary>
        /// Translates the requested status to a string that's readable by
        /// staff.
        /// </summary>
        private string GetStatusString(AppointmentStatuses forItem)
        {
            // Any status not listed falls through to "(Unknown)".
            switch (forItem)
            {
                case AppointmentStatuses.New:
                    return "Pending";
                case AppointmentStatuses.Booked:
                    return "Booked";
                case AppointmentStatuses.Cancelled:
                    return "Canceled";
                case AppointmentStatuses.PatientReplied:
                    return "Reply received from patient";
                case AppointmentStatuses.Replied:
                    return "Replied to";
                case AppointmentStatuses.CancelledApptNotification:
                    return "Cancelled Appointment Notification";
            }
            return "(Unknown)";
        }

        /// <summary>
        /// Translates the requested priority to a string that's readable by
        /// staff.
        /// </summary>
        private string GetPriorityString(AppointmentPriorities forPriority)
        {
            // The resource key is the enum type name and value joined by an underscore, e.g.
            // "AppointmentPriorities_High". ResourceManager returns null when there is no such
            // key.
            string sPath = string.Format("{0}_{1}", typeof(AppointmentPriorities).Name, forPriority.ToString());
            return Properties.Resources.ResourceManager.GetString(sPath);
        }

        /// <summary>
        /// Builds text like "9:00 AM - 10:00 AM Monday &amp; Tuesday". It returns an empty string
        /// when all three inputs are empty.
        /// </summary>
        private string BuildRequestedTime(string startTime, string endTime, string days)
        {
            StringBuilder sb = new StringBuilder();
            // Start with the time range, such as "9:00 AM - 10:00 AM".
            if (!string.IsNullOrEmpty(startTime) ||
                !string.IsNullOrEmpty(endTime))
            {
                // The dash is written whenever either end is given. A start of "9:00 AM" with no
                // end gives "9:00 AM - ".
                if (!string.IsNullOrEmpty(startTime))
                {
                    sb.Append(startTime);
                }
                sb.Append(" - ");
                if (!string.IsNullOrEmpty(endTime))
                {
                    sb.Append(endTime);
                }
            }

            // Then add all of the days from the day of the week list.
            if (!string.IsNullOrEmpty(days))
            {
                // Days are separated by '|'. "Monday||Tuesday| |Thursday" splits into five
                // entries, and the blank ones are dropped below.
                List<string> dow = new List<string>(days.Split('|'));
                int i = 0;
                while (i < dow.Count)
                {
                    // An entry is tested trimmed but kept untrimmed. i moves on only when an entry
                    // is kept, so the next entry, which slides into slot i after a removal, is not
                    // skipped.
                    if (string.IsNullOrEmpty(dow[i].Trim()))
                    {
                        dow.RemoveAt(i);
                    }
                    else
                    {
                        i++;
                    }
                }

                if (dow.Count == 1)
                {
                    // Something like " Monday"
                    sb.Append(" ");
                    sb.Append(dow[0]);
                }
                else if (dow.Count == 2)
                {
                    // Something like " Monday & Tuesday"
                    sb.Append(" ");
                    sb.Append(dow[0]);
                    sb.Append(" & ");
                    sb.Append(dow[1]);
                }
                else if (dow.Count >= 3)
                {
                    // Something like " Monday, Tuesday & Thursday"
                    sb.Append(" ");
                    // Every day except the last two is followed by ", ". Three days give " Monday,
                    // Tuesday & Thursday".
                    for (i = 0; i < dow.Count - 2; i++)
                    {
                        sb.Append(dow[i]);
                        sb.Append(", ");
                    }
                    sb.Append(dow[dow.Count - 2]);
                    sb.Append(" & ");
                    sb.Append(dow[dow.Count - 1]);
                }
            }
            return sb.ToString();
        }

        /// <summary>
        /// Retrieves the next object to operate on from the selection queue.
        /// If there are no more objects in the queue, then the activity is
        /// considered complete.
        /// </summary>
        private void Next(bool addCurrentToBackQueue)
        {
            // An empty queue ends the activity: the form closes instead of loading anything.
            if (m_AppointmentQueue.Count > 0)
            {
                // The form stays disabled until m_tmrNextLoaded ticks, then re-enables and redraws
                // with the new data.
                Enabled = false;
                if (m_Data == null)
                {
                    m_Data = new ApptReqObjectModel();
                }
                if (m_BackQueue == null)
                {
                    m_BackQueue = new List<string>();
                }

                // Only push the current request on the back queue whenever
                // we're going to the next message away from a brand new
                // message.
                if (addCurrentToBackQueue)
                {
                    // The back queue is used as a stack, with the most recently left item at index
                    // 0, which Previous reads first.
                    m_BackQueue.Insert(0, m_Data.Request.Id);
                }
                m_btnBack.Enabled = m_BackQueue.Count > 0;

                string requestId = m_AppointmentQueue[0];
                m_AppointmentQueue.RemoveAt(0);
                // Next stays enabled only while items remain after the one just taken.
                m_btnNext.Enabled = m_AppointmentQueue.Count > 0;

                using (ClientDatabaseConnection cdc = new ClientDatabaseConnection())
                {
                    // When deleted items are shown, the deleted copy is fetched; otherwise the
                    // normal one.
                    if (m_ShowDeleted)
                    {
                        m_Data.FetchDeleted(cdc, requestId,
                            Session.CurrentEnterprise.Id,
                            Session.CurrentPractice.Id);
                    }
                    else
                    {
                        m_Data.Fetch(cdc, requestId,
                            Session.CurrentEnterprise.Id,
                            Session.CurrentPractice.Id);
                    }
                }
                // The display is refreshed on the timer tick, not here; the designer sets the
                // interval to 350 ms.
                m_tmrNextLoaded.Start();
            }
            else
            {
                Close();
            }
        }

        /// <summary>
        /// Goes back to the appointment shown before.
        /// </summary>
        private void Previous()
        {
            // Reads m_Data.Request and m_BackQueue, so it expects an item to be loaded and the
            // back queue to hold at least one entry; the Back button is enabled only in that
            // state.
            Enabled = false;

            // The current item goes back to the front of the forward queue, so Next returns to it.
            m_AppointmentQueue.Insert(0, m_Data.Request.Id);
            string requestId = m_BackQueue[0];
            m_BackQueue.RemoveAt(0);

            m_btnBack.Enabled = m_BackQueue.Count > 0;
            m_btnNext.Enabled = m_AppointmentQueue.Count > 0;

            using (ClientDatabaseConnection cdc = new ClientDatabaseConnection())
            {
                if (m_ShowDeleted)
                {
                    m_Data.FetchDeleted(cdc, requestId,
                        Session.CurrentEnterprise.Id,
                        Session.CurrentPractice.Id);
                }
                else
                {
                    m_Data.Fetch(cdc, requestId,
                        Session.CurrentEnterprise.Id,
                        Session.CurrentPractice.Id);
                }
            }

            m_tmrNextLoaded.Start();
        }

        #region Event Handlers

        /// <summary>
        /// Occurs when the "next" timer lets us know it's time to make sure
        /// the form re-enables and re-draws itself.
        /// </summary>
        /// <param name="sender">Event sender</param>
        /// <param name="e">Event arguments</param>
        private void m_tmrNextLoaded_Tick(object sender, EventArgs e)
        {
            // Stopped first so the reload runs once per Start.
            m_tmrNextLoaded.Stop();
            Enabled = true;
            ObjectToForm();
        }

        /// <summary>
        /// Advances the queue to the next item.
        /// </summary>
        /// <param name="sender">Event sender</param>
        /// <param name="e">Event data</param>
        private void m_btnNext_Click(object sender, EventArgs e)
        {
            Next(true);
        }

        /// <summary>
        /// Goes back to the previously shown item.
        /// </summary>
        /// <param name="sender">Event sender</param>
        /// <param name="e">Event data</param>
        private void m_btnBack_Click(object sender, EventArgs e)
        {
            Previous();
        }

        /// <summary>
        /// Event handler bound to the cancel appointment toolbar item to cancel
        /// an appointment.
        /// </summary>
        /// <param name="sender">Event sender</param>
        /// <param name="e">Event data</param>
        private void m_mnuCancel_Click(object sender, EventArgs e)
        {
            // The menu item runs the same code as the cancel button.
            m_btnCancelIt_Click(sender, EventArgs.Empty);
        }

        /// <summary>
        /// Loads the request being handled and marks it as read.
        /// </summary>
        private void OnShown_HandlingRequest()
        {
            // On the first show, Next(false) loads the head of the queue without pushing anything
            // onto the back queue. If the queue is empty, Next closes the form and m_Data stays
            // null.
            if (m_Data == null)
            {
                Next(false);
            }

            // Mark the message as read.
            m_Data.Request.ReadWhen = DateTime.UtcNow;
            try
            {
                using (ClientDatabaseConnection cdc = new ClientDatabaseConnection())
                {
                    m_Data.Request.Save(cdc, Session.CurrentUser);
                }
            }
            catch (ValidationFailedException f1)
            {
                using (frmValidationErrors vfe = Factory.CreateInstance<frmValidationErrors>())
                {
                    if (vfe != null)
                    {
                        vfe.Errors = f1.Errors;
                        WinFormsUtility.ShowFormModal(vfe);
                    }
                }
            }
            catch (Exception f2)
            {
                bool ssgui = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(f2);
                ExceptionHandler.ShowGUI = ssgui;
            }
            // Set after Next, since Next has already taken an item from the queue.
            m_btnNext.Enabled = m_AppointmentQueue.Count > 0;
            // Raised even if saving the read time failed above.
            GaldaRelEvents.AppointmentRequestOpened.Raise(this, new AppointmentEventArgs(m_Data.Request.Id));

            ObjectToForm();
        }

        /// <summary>
        /// Loads a response and its original request for review.
        /// </summary>
        private void OnShown_ViewingResponse()
        {
            // In this mode the queued id is a response id, not a request id.
            if (m_AppointmentQueue.Count > 0)
            {
                Enabled = false;
                if (m_Data == null)
                {
                    m_Data = new ApptReqObjectModel();
                }

                string requestId = m_AppointmentQueue[0];
                m_AppointmentQueue.RemoveAt(0);

                GaldaRelAppointmentResponseCollection responses;
                GaldaRelAppointmentRequest request;
                GaldaRelPatient patient;
                using (ClientDatabaseConnection cdc = new ClientDatabaseConnection())
                {
                    // Loads the subcategory list for this mode; the lookup below uses the routing
                    // tree.
                    m_SubCategories = new MsgSubCategoriesCollection(cdc, MessageCategories.AppointmentRequest,
                        Session.CurrentPractice.Id);

                    GaldaRelAppointmentResponse response;
                    if (m_ShowDeleted)
                    {
                        response = GaldaRelAppointmentResponseCollection.LoadSingleDeleted(cdc, requestId);
                    }
                    else
                    {
                        response = GaldaRelAppointmentResponseCollection.LoadSingle(cdc, requestId);
                    }
                    // The original request is found through the response's AppointmentId.
                    string u = response.AppointmentId;
                    request = new GaldaRelAppointmentRequest(cdc, u);
                    request.LoadNotes(cdc);
                    m_Data.Request = request;
                    // A request that loads with no Id was not found. The exception goes to the
                    // OnShown handler, which reports it and re-enables the form.
                    if (string.IsNullOrEmpty(request.Id))
                    {
                        throw new Exception("Original request not found");
                    }
                    // Look up all the responses against the original response.
                    responses = new GaldaRelAppointmentResponseCollection(cdc, u);
                    // Get the patient record based on the original response.
                    patient = new GaldaRelPatient(cdc, request.PatientId);
                    if (string.IsNullOrEmpty(patient.Id))
                    {
                        throw new Exception("Requesting patient not found");
                    }

                    m_Data.Locations = new GaldaRelLocationCollection(cdc, Session.CurrentPractice);

                    // This block is used to look up the full text version of the subcategory though the app is already holding it.
                    try
                    {
                        GaldaRelRoutingTree tree = new GaldaRelRoutingTree(cdc,
                            Session.CurrentPractice.Id, request.RequestedOnlineIdId, MessageCategories.AppointmentRequest);

                        // If there is no tree, there is nothing to go through.
                        if (tree.Count > 0)
                        {
                            // Otherwise, run the tree. 
                            foreach (GaldaRelRoutingTreeNode n in tree)
                            {
                                if (UtilityFunctions.GuidCompare(request.SubCategoryId, n.Id))
                                {
                                    m_lblApptSubCategory.Text = n.Name;
                                    // Stops at the first node whose id matches the request's
                                    // subcategory.
                                    break;
                                }
                            }
                        }
                    }
                    catch { }
                }

                // Only responses whose Originator is exactly "PATIENT" are considered; this is
                // case-sensitive.
                GaldaRelAppointmentResponse latestResponse = GetLatestResponse(responses, "PATIENT");

                ObjectToFormPatientInfo(request, patient);
                ObjectToFormPatientRequest(request);
                m_WebBrowser.DocumentText = BuildNotesHTML();

                // See if there is a response - if there is, show it.
                if (latestResponse == null)
                {
                    m_txtReason.Text = request.HttpDecodedReason();
                }
                else
                {
                    m_txtReason.Text = latestResponse.Message;
                }

                // Re-enabled here because this path does not use the timer.
                Enabled = true;

                // Disable the toolbar and the navigation since this is just
                // a review activity.
                m_Toolbar.Enabled = false;
                // All navigation is turned off in review mode; only one item is shown.
                m_btnNext.Enabled = false;
                m_btnBack.Enabled = false;
                m_btnAddComment.Enabled = false;
            }
            else
            {
                Close();
            }
        }

        /// <summary>
        /// Returns an empty string when no subcategory id matches.
        /// </summary>
        private string TranslateSubCategory(MsgSubCategoriesCollection collection, string id)
        {
            foreach (MsgSubCategory m in collection)
            {
                if (UtilityFunctions.GuidCompare(m.Id, id))
                {
                    return m.Name;
                }
            }
            return string.Empty;
        }

        /// <summary>
        /// Returns the newest response from the given originator, with the
        /// responses sorted by their timestamp.
        /// </summary>
        private GaldaRelAppointmentResponse GetLatestResponse(GaldaRelAppointmentResponseCollection collection, string from)
        {
            // Sorts descending by timestamp and returns the first entry from the given originator
            // in that order, or null when none match.
            collection.SortByResponseTimeStamp(ListSortDirection.Descending);
            for (int i = 0; i < collection.Count; i++)
            {
                if (collection[i].Originator == from)
                {
                    return collection[i];
                }
            }

            return null;
        }

        private void m_btnCancelIt_Click(object sender, EventArgs e)
        {
            // A request that is already cancelled is marked deleted as well.
            if (m_Data.Request.Status == AppointmentStatuses.Cancelled)
            {
                m_Data.Request.IsDeleted = true;
            }
            // "PRACTICE" marks this response as the practice's own, as opposed to "PATIENT".
            m_Data.Response.Originator = "PRACTICE";
            m_Data.Response.ResponseTimestamp = DateTime.UtcNow;
            m_Data.Request.Status = AppointmentStatuses.Cancelled;

            try
            {
                using (ClientDatabaseConnection cdc = new ClientDatabaseConnection())
                using (TransactionalBlock tb = new TransactionalBlock(cdc))
                {
                    // Both saves and both exports run in one transactional block. Complete is
                    // reached only if all four calls succeed.
                    m_Data.Request.Save(cdc, Session.CurrentUser);
                    m_Data.Response.Save(cdc, Session.CurrentUser);
                    m_Data.Request.Export(cdc, Session.CurrentUser);
                    m_Data.Response.Export(cdc, Session.CurrentUser);
                    tb.Complete();
                }

                // Raised only after the block completes, so listeners never see a handled item
                // whose save failed.
                GaldaRelEvents.AppointmentRequestHandled.Raise(this, new AppointmentEventArgs(m_Data.Request.Id));
                // A handled item is not pushed onto the back queue, so Back cannot return to it.
                Next(false);
            }
            catch (ValidationFailedException f)
            {
                using (frmValidationErrors vfe = Factory.CreateInstance<frmValidationErrors>())
                {
                    if (vfe != null)
                    {
                        vfe.Errors = f.Errors;
                        WinFormsUtility.ShowFormModal(vfe);
                    }
                }
            }
            catch (Exception g)
            {
                bool ssgui = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(g);
                ExceptionHandler.ShowGUI = ssgui;
            }
        }

        #endregion

        /// <summary>
        /// Gets/Sets the mode the form operates in.
        /// </summary>
        public Modes Mode
        {
            get { return m_Mode; }
            set { m_Mode = value; }
        }

        /// <summary>
        /// Launches the appointment search screen for the current request.
        /// </summary>
        private string LaunchEPMApptBook()
        {
            string message = string.Empty;
            try
            {
                message = GaldaRelServices.LaunchApptSearchScreen(m_Data.Request);
            }
            catch (Exception f)
            {
                bool ssgui = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(f);
                ExceptionHandler.ShowGUI = ssgui;
            }
            return message;
        }

        /// <summary>
        /// User wants to add a comment to the appointment.
        /// </summary>
        private void m_btnAddCancelComments_Click(object sender, EventArgs e)
        {
            using (frmEnterComment fec = Factory.CreateInstance<frmEnterComment>())
            {
                // A null from the factory means no dialog could be created, and nothing happens.
                if (fec == null)
                {
                    return;
                }

                fec.DefaultResponseCategory = DefaultResponseCategory.AppointmentComment;
                fec.AddResponsesVariables(Session, m_Data.Patient);

                fec.Icon = Icon;
                if (WinFormsUtility.ShowFormModal(fec) == DialogResult.OK)
                {
                    // The note is built and kept only in memory, marked dirty. It is written when
                    // the user presses Save.
                    GaldaRelObjectNote noteToSave = new GaldaRelObjectNote();
                    noteToSave.CreatedByFirstName = Session.CurrentUser.Person.FirstName;
                    noteToSave.CreatedByLastName = Session.CurrentUser.Person.LastName;
                    noteToSave.Id = Guid.NewGuid().ToString();
                    noteToSave.IsDirty = true;
                    noteToSave.ObjectId = m_Data.Request.Id;
                    noteToSave.Text = fec.CommentText;
                    noteToSave.Type = GaldaRelObjectNoteTypes.Normal;

                    // Index 0 keeps the newest comment at the top of the HTML thread.
                    m_Data.Request.Notes.Insert(0, noteToSave);
                    m_WebBrowser.DocumentText = BuildNotesHTML();
                    // Save is enabled only once there is an unsaved comment.
                    m_btnCancelSave.Enabled = true;
                }
            }
        }

        /// <summary>
        /// Handles the chart button for the open chart screen
        /// </summary>
        private void m_btnCancelOpenChart_Click(object sender, EventArgs e)
        {
            // Without a matched patient there is no chart to open, and the click does nothing.
            if (m_Data.Patient != null)
            {
                // IPM 5.8 IPlug_UI_042
                try
                {
                    GaldaRelServices.FireGoToPatientChart(m_Data.Patient.Id);
                }
                catch { }

            }
        }

        /// <summary>
        /// Handles the create new task button case for the cancel screen
        /// </summary>
        private void m_btnCancelAddToDoTask_Click(object sender, EventArgs e)
        {

            string[] patientIds = null;
            string taskSubject = "Patient Portal Appointment Cancellation Notification";
            if (m_Data.Patient != null)
            {
                patientIds = new string[] { m_Data.Patient.Id };
            }
            string body = m_Data.Request.ToString();
            // The body is capped at 1000 characters; a 1500-character request text keeps its first
            // 1000.
            if (body.Length > 1000)
            {
                body = body.Substring(0, 1000);
            }

            // With no matched patient, the task is created without a patient list.
            if (patientIds == null)
            {
                GaldaRelServices.CreateNewTask(null, taskSubject, "c1836f42-f079-4fc3-8167-83e621deb88d", body, false);
            }
            else
            {
                GaldaRelServices.CreateNewTask(patientIds, taskSubject, "c1836f42-f079-4fc3-8167-83e621deb88d", body, false);
            }
        }

        /// <summary>
        /// Handles the respond to patient button for the cancel screen
        /// </summary>
        private void m_btnCancelToolbarReply_Click(object sender, EventArgs e)
        {

            // New-appointment requests use the respond-to-patient dialog. Every other type uses
            // the booking dialog limited to a reply.
            if (m_Data.Request.RequestType == AppointmentRequestType.NewAppointment)
            {
                using (frmApptRespondToPatient frat = Factory.CreateInstance<frmApptRespondToPatient>())
                {
                    frat.Icon = Icon;
                    frat.Patient = m_Data.Patient;
                    frat.Request = m_Data.Request;
                    // Only an OK result moves on to the next item; cancelling the dialog leaves
                    // the current item on screen.
                    if (WinFormsUtility.ShowFormModal(frat) == DialogResult.OK)
                    {
                        Next(false);
                    }
                }
            }
            else
            {
                using (frmApptBook fab = Factory.CreateInstance<frmApptBook>())
                {
                    fab.Icon = Icon;
                    fab.Patient = m_Data.Patient;
                    fab.Request = m_Data.Request;
                    fab.ReplyOnly = true;
                    if (WinFormsUtility.ShowFormModal(fab) == DialogResult.OK)
                    {
                        // Move along to the next one.
                        Next(false);
                    }
                }
            }
        }

        /// <summary>
        /// Handles the forward button for the cancel appointment screen
        /// </summary>
        private void m_btnCancelForward_Click(object sender, EventArgs e)
        {
            using (frmForwardItem ffi = Factory.CreateInstance<frmForwardItem>())
            {
                ffi.Icon = Icon;
                // The item description is built from the patient's name, or from the name on the
                // request when no patient is matched.
                ffi.ItemDescription = string.Format(m_sAppointmentRequestFrom.Value, m_Data.Patient != null ? m_Data.Patient.BuildNameString() : string.Format("{0}, {1}", m_Data.Request.PatientLastName, m_Data.Request.PatientFirstName));
                ffi.ItemId = m_Data.Request.Id;
                ffi.Thread = m_Data.Request.Notes;

                if (WinFormsUtility.ShowFormModal(ffi) == DialogResult.OK)
                {
                    // The new assignee is saved in the same transaction as the chart entry below.
                    m_Data.Request.AssignedTo = ffi.SelectedPrincipal;
                    m_Data.Request.AssignedToType = ffi.SelectedPrincipalType;
                    using (ClientDatabaseConnection cdc = new ClientDatabaseConnection())
                    using (TransactionalBlock tb = new TransactionalBlock(cdc))
                    {
                        m_Data.Request.Save(cdc, Session.CurrentUser);

                        // m_ChartForward is set to true where it is declared and never reassigned
                        // in this class, so every forward also charts the response list.
                        if (m_ChartForward)
                        {
                            // Find the response list.
                            GaldaRelAppointmentResponseCollection responses = new GaldaRelAppointmentResponseCollection(cdc, m_Data.Request.Id);

                            // Save the request and response to the patient chart
                            PatientChartManager pcm = new PatientChartManager(cdc);
                            // Charts the request together with all of its responses, tagged as a
                            // forwarded appointment.
                            pcm.ChartApptResponse(cdc, m_Data.Request, responses, AddToChartType.AppointmentForwarded, string.Empty);
                        }

                        tb.Complete();
                    }
                    // After forwarding, the form closes instead of moving to the next item.
                    Close();
                }
            }
        }

        /// <summary>
        /// Handles the save button for the cancel appointment screen
        /// </summary>
        private void m_btnCancelSave_Click(object sender, EventArgs e)
        {
            using (ClientDatabaseConnection cdc = new ClientDatabaseConnection())
            {
                // Saves the request with any comments added since it was loaded.
                m_Data.Request.Save(cdc, Session.CurrentUser);
            }
        }

        /// <summary>
        /// Enumerates the modes that the form can operate in.
        /// </summary>
        public enum Modes
        {
            /// <summary>
            /// HandlingRequest is the default, set in the constructor; ViewingResponse is read-only
            /// review.
            /// </summary>
            HandlingRequest = 0,
            ViewingResponse = 1,
        }

    }
}
