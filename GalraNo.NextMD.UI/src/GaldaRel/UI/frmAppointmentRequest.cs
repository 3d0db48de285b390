/*
 * Shows appointment requests one at a time, taken from a queue of ids, and lets the user mark them
 * read, reply, book, forward, comment on or cancel them. In HandlingRequest mode, OnShown loads
 * the head of AppointmentQueue through Next, stamps and saves a read time, and renders the request
 * with ObjectToForm. Next and Previous move ids between the forward queue and a back queue and
 * refetch into the shared m_Data model. They leave the form disabled until the m_tmrNextLoaded
 * tick re-enables it and renders again. In ViewingResponse mode the queue holds response ids, and
 * OnShown_ViewingResponse loads the response's request, patient and notes directly, leaving the
 * form read-only. Mode, AppointmentQueue and ShowDeleted are read when the form is shown, so they
 * must be set before that.
 */
using System;
using System.IO;
using System.Data;
using System.Text;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using System.Collections.Generic;
using System.ComponentModel;
using System.Xml;

using GalraNo.Core;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.UITypeHandling;
using GalraNo.Util;

using GalraNo.GaldaRel;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Appointments;
using GalraNo.GaldaRel.Managers;
using GalraNo.GaldaRel.Models.EPMXG.Models.Internal;

namespace GalraNo.GaldaRel.UI
{
	[System.ComponentModel.DesignerCategory("Form")]
	internal class frmAppointmentRequest : FormBase
	{
 		#region Public Enumerations ...................
		/// <summary>
		/// Chooses how the queue ids are read. HandlingRequest treats them as request ids and
		/// allows actions. ViewingResponse treats them as response ids and shows the request behind
		/// one response with the toolbar disabled.
		/// </summary>
		public enum Modes
		{
			HandlingRequest = 0,
            ViewingResponse = 1
		}
		#endregion

 		#region Private Data ..........................
        /// <summary>
        /// The model of the request on screen. Navigation reuses this one instance and Fetch or
        /// FetchDeleted overwrites its contents, so every handler reads the current item through
        /// it.
        /// </summary>
        private ApptReqObjectModel   m_Data            = null;
		/// <summary>
		/// The designer text of the received label, captured in the constructor and shown again
		/// whenever a request has no ReceivedWhen value.
		/// </summary>
		private string               m_NullReceivedText    = String.Empty;
		/// <summary>
		/// The forward queue. Index 0 is the next id to load and is removed as it is loaded, so the
		/// list shrinks as the user moves on.
		/// </summary>
		private List<string>         m_AppointmentQueue    = null;
		/// <summary>
		/// Ids already visited, newest at index 0. Next creates it on first use and pushes the
		/// current id only when asked to.
		/// </summary>
		private List<string>         m_BackQueue           = null;
		/// <summary>
		/// The designer text of the schedule box, kept as a format template whose {0}, {1} and {2}
		/// receive the timeframe and the two requested time windows.
		/// </summary>
		private string               m_sRequestPatientSchedText = string.Empty;
        /// <summary>
        /// The form title from the designer. Status handling restores it, or appends the status
        /// text to it for canceled requests.
        /// </summary>
        private string               m_DefaultText      = string.Empty;

		private Modes m_Mode = Modes.HandlingRequest;
		/// <summary>
		/// Filled only when a response is viewed.
		/// </summary>
		private MsgSubCategoriesCollection m_SubCategories = null;
        /// <summary>
        /// When true, every load goes through FetchDeleted or LoadSingleDeleted instead of the
        /// normal loaders.
        /// </summary>
        private bool                 m_ShowDeleted      = false;

        /// <summary>
        /// Controls whether forwarding also charts the request's responses. It is set true here and
        /// is not changed anywhere in this form.
        /// </summary>
        private bool                 m_ChartForward     = true;
		#endregion

		/// <summary>
		/// Reads the designer texts for the received label, schedule template and title before
		/// clearing the labels. The placeholders would be lost if the clearing ran first.
		/// </summary>
		public frmAppointmentRequest()
        {
            m_Mode = Modes.HandlingRequest;
			
			InitializeComponent();
			
			m_NullReceivedText         = m_lblReceivedValue.Text;
			m_lblStatusValue.Text      = string.Empty;
			m_sRequestPatientSchedText = m_txtRequestPatSched.Text;
			m_lblRequestedDateTime.Text= string.Empty;
			m_lblPatientName.Text      = string.Empty;
			m_lblDateOfBirth.Text      = string.Empty;
			m_lblHomePhone.Text        = string.Empty;
			m_lblWorkPhone.Text        = string.Empty;
			m_lblRequestedProvider.Text= string.Empty;
			m_lblRequestedLocation.Text= string.Empty;
			m_txtRequestPatSched.Text  = string.Empty;
			m_AppointmentQueue         = new List<string>();
			
			m_DefaultText              = this.Text;
		}

        protected override void OnLoad(EventArgs e)
        {
            // ActiveStationID is taken from the first queued id before base.OnLoad runs, so it is
            // already set while the base class loads.
            if (this.AppointmentQueue.Count > 0)
            {
                this.ActiveStationID = this.AppointmentQueue[0];
            }

            base.OnLoad(e);

            this.Icon = GalraNo.GaldaRel.UI.Properties.Resources.icoCalendar;

            // This subscription is paired with the Unsubscribe in OnClosed. Dropping either side
            // would leave the handler attached after the form closes.
            GaldaRelEvents.NewApptRequest.Subscribe(NewAppointmentRequest);

            // In the EPM host the to-do task button is hidden, so m_btnAddToDoTask_Click is only
            // reachable in other hosts.
            if (this.GaldaRelServices.HostApplication == GalraNo.NextMD.NextMDServices.HostApplicationType.EPM)
            {
                m_btnAddToDoTask.Visible = false;
            }
        }

        protected override void OnClosed(EventArgs e)
        {
            GaldaRelEvents.NewApptRequest.Unsubscribe(NewAppointmentRequest);
            base.OnClosed(e);
        }

        /// <summary>
        /// Renders the request's notes as a small HTML page for m_WebBrowser. The page has a style
        /// block that sets a small Arial font for the body and tables, and one paragraph per note
        /// in list order. Comments are inserted at index 0, so they appear first.
        /// </summary>
        private string BuildNotesHTML()
        {
            XmlWriterSettings settings = new XmlWriterSettings();
            settings.OmitXmlDeclaration = true;
            settings.Indent = true;

            // The XmlWriter buffers its output. The Flush before ToString is what moves the markup
            // into this StringWriter, and without it the returned text could be incomplete.
            TextWriter notesTextWriter = new StringWriter();
            // Start writing to the TextWriter
            XmlWriter w = XmlWriter.Create(notesTextWriter, settings);

            w.WriteStartElement("html");
            w.WriteStartElement("head");
            w.WriteStartElement("style");
            w.WriteString("body {");
            w.WriteString("font-family: Arial; font-size: xx-small");
            w.WriteString("}\n");
            w.WriteString("table {");
            w.WriteString("font-family: Arial; font-size: xx-small");
            w.WriteString("}");
            w.WriteEndElement();  // style
            w.WriteEndElement();  // head

            w.WriteStartElement("body");
            // Each note writes its own markup through WriteHTML inside its own p element, so this
            // loop only sets the structure around the notes.
            foreach (GaldaRelObjectNote note in m_Data.Request.Notes)
            {
                w.WriteStartElement("p");
                note.WriteHTML(w);
                w.WriteEndElement();  // p
            }
            w.WriteEndElement();  // body
            w.WriteEndElement();  // html

            w.Flush();
            return notesTextWriter.ToString();
        }

		#region Event Handling
		private void NewAppointmentRequest(object sender, AppointmentEventArgs e)
		{
		}
		#endregion

		#region Properties ............................
		/// <summary>
		/// The setter stores the caller's list itself. Navigation calls RemoveAt and Insert on it,
		/// so the caller's list changes while the user moves through the requests.
		/// </summary>
		public List<string> AppointmentQueue
		{
			get { return m_AppointmentQueue; }
			set { m_AppointmentQueue = value; }
		}

		public bool ShowDeleted
		{
			get { return m_ShowDeleted; }
			set { m_ShowDeleted = value; }
		}
		#endregion
		
		#region Private Functions .....................
		/// <summary>
		/// Rendering entry point, used by the timer tick after navigation and at the end of
		/// OnShown_HandlingRequest. It dispatches on m_Mode.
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

        private void ObjectToForm_HandlingRequest()
        {
            try
            {
                // Loads the head of the queue only when nothing is loaded yet. An empty queue
                // makes the index access throw, and the catch at the end of this method reports
                // it.
                if (m_Data == null)
                {
                    if (m_Data == null)
					{
						m_Data = new ApptReqObjectModel(); //<-- added to fix crash when no new appt request
					}

                    var strAppointmentId = m_AppointmentQueue[0];

                    m_AppointmentQueue.RemoveAt(0);
                    
					using (var conn = new ClientDatabaseConnection())
                    {
						m_Data.Fetch(conn, strAppointmentId, Session.CurrentEnterprise.Id, Session.CurrentPractice.Id);
                    }

                }

                ObjectToFormPatientRequest(m_Data.Request);

                // The notes page is rebuilt before the reason box is set. The reason box shows the
                // newest patient response if there is one, otherwise the request's decoded reason.
                m_WebBrowser.DocumentText = BuildNotesHTML();

                var latestResponse = m_Data.GetLatestPatientResponse();

                if (latestResponse == null)
                {
                    m_txtReason.Text = m_Data.Request.HttpDecodedReason();
                }
                else
                {
                    m_txtReason.Text = latestResponse.Message;
                }

                // ObjectToFormStatusAndPriority sets the status label from GetStatusString. The
                // branches below then replace it with localized text for Pending and Confirmed,
                // and keep it for Canceled.
                ObjectToFormPatientInfo(m_Data.Request, m_Data.Patient);
                ObjectToFormStatusAndPriority(m_Data.Request);

				if (m_Data.Request.Status == AppointmentStatuses.Pending)
				{
					m_lblStatusValue.Text = m_sStatusPending.Value;
					this.Text = m_DefaultText;
				}
				else if (m_Data.Request.Status == AppointmentStatuses.Confirmed)
				{
					//If the approvedfordate is Null then awaiting practice response
					if (m_Data.Request.ApprovedForDate != null)
					{
						m_lblStatusValue.Text = m_sStatusAccepted.Value;
					}
					else
					{
						m_lblStatusValue.Text = m_sStatusAwaitingPractice.Value;
					}
					
					this.Text = m_DefaultText;
				}
				else if (m_Data.Request.Status == AppointmentStatuses.Canceled)
				{
					// Canceled requests are shown read-only. Every top-level control goes through
					// DisableRecursive, then only the status label and its caption are turned back
					// on.
					foreach (Control c in this.Controls)
					{
						this.DisableRecursive(c);
					}

					// In WinForms a child of a disabled container also reports itself disabled.
					// EnableReverseRecursive therefore enables each control up its parent chain,
					// which keeps the status readable.
					this.EnableReverseRecursive(m_lblStatusValue);
					this.EnableReverseRecursive(m_lblStatus);
					
					// The status label still holds GetStatusString's text here, so the title
					// becomes the default title followed by " (Canceled)".
					this.Text = m_DefaultText + " (" + m_lblStatusValue.Text + ")";
				}

                this.m_lblApptSubCategory.Text = m_Data.MsgSubCategoryName;

                // Requests that are Honored, Scheduled or Canceled lose forward, reply and save.
                // For all other statuses forward and reply are re-enabled, while save keeps its
                // current state until a comment is added.
                if (m_Data.Request.Status == AppointmentStatuses.Honored || m_Data.Request.Status == AppointmentStatuses.Scheduled || m_Data.Request.Status == AppointmentStatuses.Canceled)
                {
                    m_btnForward.Enabled = false;
                    m_btnToolbarReply.Enabled = false;
                    m_btnSave.Enabled = false;
                }
                else
                {
                    m_btnForward.Enabled = true;
                    m_btnToolbarReply.Enabled = true;
                }
				
				// can't schedule a refill or querey
				if(m_Data.Request.RequestType == AppointmentRequestType.RefillQuery)
				{
					m_btnScheduleAppointment.Visible = false;
				}
				else
				{
					m_btnScheduleAppointment.Visible = true;
				}
            }
            catch (Exception fatalException)
            {
                bool oldValue = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(fatalException);
                ExceptionHandler.ShowGUI = oldValue;
            }
        }

        /// <summary>
        /// Only locks the toolbar and tabs. The fields of a viewed response are filled in
        /// OnShown_ViewingResponse.
        /// </summary>
        private void ObjectToForm_ViewingResponse()
        {
            m_Toolbar.Enabled = false;
            m_Tabs.Enabled = false;
        }

        /// <summary>
        /// Fills the name as "Last, First" and fills the phone numbers from the request. The date
        /// of birth comes from the loaded patient record and stays empty when there is no patient
        /// or no birth date.
        /// </summary>
        private void ObjectToFormPatientInfo(GaldaRelAppointmentRequest request, GaldaRelPatient patient)
        {
            m_lblPatientName.Text = String.Format("{0}, {1}", request.PatientLastName, request.PatientFirstName);

            // A null phone clears the label, so no number of the previous request stays visible.
            // The same holds for the date of birth.
            if (request.PatientHomePhone != null)
            {
                m_lblHomePhone.Text = WinFormsUtility.FormatPhoneNumber(request.PatientHomePhone);
            }
            else
            {
                m_lblHomePhone.Text = string.Empty;
            }

            if (request.PatientWorkPhone != null)
            {
                m_lblWorkPhone.Text = WinFormsUtility.FormatPhoneNumber(request.PatientWorkPhone);
            }
            else
            {
                m_lblWorkPhone.Text = string.Empty;
            }
            
            // Cleared first so that a missing patient or birth date never leaves the previous
            // request's date on screen.
            this.m_lblDateOfBirth.Text = string.Empty;
            if (patient != null)
            {
                if (patient.BirthDate != null)
                {
                    this.m_lblDateOfBirth.Text = patient.BirthDate.Value.ToShortDateString();
                }
            }
        }

        /// <summary>
        /// A new Font is built from the label's current font each time. The non-urgent branch
        /// resets it to regular, so a bold font from an earlier urgent request does not carry over
        /// after navigation.
        /// </summary>
        private void ObjectToFormStatusAndPriority(GaldaRelAppointmentRequest request)
        {
            m_lblStatusValue.Text   = GetStatusString(request.Status);
            m_lblPriorityValue.Text = GetPriorityString(request.Priority);
            
            if (request.Priority == AppointmentPriorities.Urgent)
            {
                m_lblPriorityValue.Font = new Font(m_lblPriorityValue.Font, FontStyle.Bold);
            }
            else
            {
                m_lblPriorityValue.Font = new Font(m_lblPriorityValue.Font, FontStyle.Regular);
            }
            
            if (request.ReceivedWhen != null)
            {
                // ReceivedWhen is converted with GetLocalDateTime before display. A null value
                // restores the placeholder text captured in the constructor.
                this.m_lblReceivedValue.Text = UtilityFunctions.GetLocalDateTime(request.ReceivedWhen).ToString();
            }
            else
            {
                this.m_lblReceivedValue.Text = this.m_NullReceivedText;
            }
        }

        /// <summary>
        /// Location names and the proxy label come from m_Data, not from the request argument.
        /// m_Data, including its locations, must therefore be loaded before this runs.
        /// </summary>
        private void ObjectToFormPatientRequest(GaldaRelAppointmentRequest request)
        {
            if (string.IsNullOrEmpty(request.RequestedOnlineIdName))
            {
                m_lblRequestedProvider.Text = this.m_sNoProviderRequested.Value;
            }
            else
            {
                m_lblRequestedProvider.Text = request.RequestedOnlineIdName;
            }

            // The requested location is preferred. The approved one is the fallback. If neither is
            // set, the label is cleared.
            if (!string.IsNullOrEmpty(request.RequestedLocationId))
            {
                m_lblRequestedLocation.Text = m_Data.TranslateLocationId(request.RequestedLocationId);
            }
            else if (!string.IsNullOrEmpty(request.ApprovedLocationId))
            {
                m_lblRequestedLocation.Text = m_Data.TranslateLocationId(request.ApprovedLocationId);
            }
            else
            {
                m_lblRequestedLocation.Text = string.Empty;
            }

            if (request.ApprovedForDate != null)
            {
                this.m_lblRequestedDateTime.Text = request.ApprovedForDate.Value.ToString();
            }
            else
            {
                this.m_lblRequestedDateTime.Text = string.Empty;
            }

            // An empty window from BuildRequestedTime is replaced by the localized not-specified
            // text, so both template slots always get some text.
            string rt1 = this.BuildRequestedTime(request.RequestedStartTime1, request.RequestedEndTime1, request.RequestedDays1);

            if (string.IsNullOrEmpty(rt1))
            {
                rt1 = this.m_sNotSpecified.Value;
            }

            string rt2 = this.BuildRequestedTime(request.RequestedStartTime2, request.RequestedEndTime2, request.RequestedDays2);

            if (string.IsNullOrEmpty(rt2))
            {
                rt2 = this.m_sNotSpecified.Value;
            }

            string timeframe = string.Empty;

            // Timeframe values not listed in these cases leave the timeframe empty, and the
            // template's {0} slot stays blank.
            switch (request.RequestedTimeframe)
            {
                case AppointmentTimeframes.ThisWeek:
                    timeframe = Properties.Resources.AppointmentTimeframes_ThisWeek;
                    break;

                case AppointmentTimeframes.NextWeek:
                    timeframe = Properties.Resources.AppointmentTimeframes_NextWeek;
                    break;

                case AppointmentTimeframes.ThisMonth:
                    timeframe = Properties.Resources.AppointmentTimeframes_ThisMonth;
                    break;

                case AppointmentTimeframes.NextMonth:
                    timeframe = Properties.Resources.AppointmentTimeframes_NextMonth;
                    break;

                case AppointmentTimeframes.WithinThreeMonths:
                    timeframe = Properties.Resources.AppointmentTimeframes_WithinThreeMonths;
                    break;
            }

            this.m_txtRequestPatSched.Text = string.Format(m_sRequestPatientSchedText, timeframe, rt1, rt2);

            //if a proxy is attached, show it
            this.m_lblProxyName.Text = (m_Data.ProxyPerson == null) ? string.Empty : "Sent By : " + m_Data.ProxyPerson.FullName;
        }

        /// <summary>
        /// Walks from the given control up through each parent to the form, enabling every control
        /// on the way.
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
        /// These status texts are fixed English strings, not resources. Values not listed here show
        /// "(Unknown)".
        /// </summary>
        private string GetStatusString(AppointmentStatuses forItem)
        {
            switch (forItem)
            {
                case AppointmentStatuses.Pending:
                    return "Pending";
                case AppointmentStatuses.Scheduled:
                    return "Booked";
                case AppointmentStatuses.Canceled:
                    return "Canceled";
                case AppointmentStatuses.Confirmed:
                    return "Reply received from patient";
                case AppointmentStatuses.Honored:
                    return "Replied to";
                default:
                    return "(Unknown)";
            }
        }

        private string GetPriorityString(AppointmentPriorities forPriority)
        {
            // The resource key is built from the enum type name and the value name, for example
            // "AppointmentPriorities_Urgent". ResourceManager.GetString returns null when no
            // resource has that key.
            string resourceKey = string.Format("{0}_{1}", typeof(AppointmentPriorities).Name, forPriority.ToString());
            return Properties.Resources.ResourceManager.GetString(resourceKey);
        }

        /// <summary>
        /// Builds text such as "9:00 - 11:00 Mon &amp; Wed" from an optional time range and a '|'
        /// separated day list. It returns an empty string when all three inputs are empty.
        /// </summary>
        private string BuildRequestedTime(string startTime, string endTime, string days)
        {
            StringBuilder sb = new StringBuilder();

            // If either end is given, the " - " separator is always written. A start of "9:00"
            // with no end gives "9:00 - ".
            if (!string.IsNullOrEmpty(startTime) || !string.IsNullOrEmpty(endTime))
            {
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

            if (!string.IsNullOrEmpty(days))
            {
                var d = new List<string>(days.Split('|'));

                // The index advances only when nothing is removed, so runs of blank entries are
                // all dropped. Trim is used only for the test, and kept entries are not trimmed.
                for (int i = 0; i < d.Count; )
                {
                    if (string.IsNullOrEmpty(d[i].Trim()))
                    {
                        d.RemoveAt(i);
                    }
                    else
                    {
                        i++;
                    }
                }

                // Days are joined with commas and a final " & ", after a leading space. For
                // "Mon||Wed| Fri", the blank entry is dropped, leaving three days that give " Mon,
                // Wed &  Fri", with the untrimmed space before Fri kept.
                if (d.Count == 1)
                {
                    sb.Append(" ");
                    sb.Append(d[0]);
                }
                else if (d.Count == 2)
                {
                    sb.Append(" ");
                    sb.Append(d[0]);
                    sb.Append(" & ");
                    sb.Append(d[1]);
                }
                else if (d.Count >= 3)
                {
                    sb.Append(" ");

                    for (int i = 0; i < (d.Count - 2); i++)
                    {
                        sb.Append(d[i]);
                        sb.Append(", ");
                    }

                    sb.Append(d[d.Count - 2]);
                    sb.Append(" & ");
                    sb.Append(d[d.Count - 1]);
                }
            }

            return sb.ToString();
        }

		/// <summary>
		/// Loads the next queued id into m_Data, or closes the form when the queue is empty.
		/// Next(true) from the Next button pushes the current id onto the back queue. Handlers that
		/// finish an item call Next(false), so that item is not revisited through Back.
		/// </summary>
		private void Next(bool addCurrentToBackQueue)
		{
			if (m_AppointmentQueue.Count > 0)
			{
				// The form stays disabled while loading. The m_tmrNextLoaded tick re-enables it
				// and renders, so the timer must be started on every path that loads.
				this.Enabled = false;
				
				if (m_Data == null)
				{
					m_Data = new ApptReqObjectModel();
				}
				
				if (m_BackQueue == null)
				{
					m_BackQueue = new List<string>();
				}
				
				if (addCurrentToBackQueue)
				{
					m_BackQueue.Insert(0, m_Data.Request.Id);
				}

				// The button states are worked out after the queues change. For example, with
				// queue [A, B], current X and Next(true), the back queue becomes [X], A loads, the
				// queue is left as [B], and Back and Next are both enabled.
				m_btnBack.Enabled  = (m_BackQueue.Count > 0);
				
				string appointmentId = m_AppointmentQueue[0];
				
				m_AppointmentQueue.RemoveAt(0);
				
				m_btnNext.Enabled = (m_AppointmentQueue.Count > 0);
				
				using (ClientDatabaseConnection c = new ClientDatabaseConnection())
                {
                    if (m_ShowDeleted)
                    {
                        m_Data.FetchDeleted(c, appointmentId, Session.CurrentEnterprise.Id, Session.CurrentPractice.Id);
                    }
                    else
                    {
                        m_Data.Fetch(c, appointmentId, Session.CurrentEnterprise.Id, Session.CurrentPractice.Id);
                    }
                }
				
				this.m_tmrNextLoaded.Start();
			}
			else
			{
				this.Close();
			}
		}

		/// <summary>
		/// Reverses Next. The current id goes back to the front of the forward queue and the newest
		/// back-queue id is loaded. This relies on the Back button being enabled only while
		/// m_BackQueue has entries, as Next and Previous set it.
		/// </summary>
		private void Previous()
		{
			this.Enabled = false;
				
			m_AppointmentQueue.Insert(0, m_Data.Request.Id);
			
			string appointmentId = m_BackQueue[0];

            m_BackQueue.RemoveAt(0);
			
			m_btnBack.Enabled  = (m_BackQueue.Count > 0);
			m_btnNext.Enabled  = (m_AppointmentQueue.Count > 0);
			
			using (var c = new ClientDatabaseConnection())
			{
				if (m_ShowDeleted)
				{
					m_Data.FetchDeleted(c, appointmentId, Session.CurrentEnterprise.Id, Session.CurrentPractice.Id);
				}
				else
				{
					m_Data.Fetch(c, appointmentId, Session.CurrentEnterprise.Id, Session.CurrentPractice.Id);
				}
			}	

			m_tmrNextLoaded.Start();
		}
				
		private void m_tmrNextLoaded_Tick(object sender, System.EventArgs e)
		{
			// Stopping first makes the tick fire once per load, after the 350 ms interval set in
			// InitializeComponent.
			m_tmrNextLoaded.Stop();
			this.Enabled = true;
			ObjectToForm();
		}
		
		private void m_btnNext_Click(object sender, System.EventArgs e)
		{
			Next(true);
		}
		
		private void m_btnBack_Click(object sender, System.EventArgs e)
		{
			Previous();
		}
				
		private void m_mnuCancel_Click(object sender, System.EventArgs e)
		{
			this.m_btnCancelIt_Click(sender, EventArgs.Empty);
		}
		#endregion

		#region Form Overrides ........................
		/// <summary>
		/// Runs the mode-specific first load and then reports the opened patient to the host. Any
		/// failure in that report is ignored.
		/// </summary>
		protected override void OnShown(System.EventArgs e)
		{
			base.OnShown(e);

            try
            {
				switch (m_Mode)
				{
					case Modes.HandlingRequest:
						OnShown_HandlingRequest();
						break;

                    case Modes.ViewingResponse:
                        OnShown_ViewingResponse();
                        break;
				}

				if (m_Data.Patient != null)
            	{
					try { this.GaldaRelServices.FirePatientInboxItemOpened(m_Data.Patient.Id); }
					catch { /* Don't care if this fails */ }
				}
            }
            catch (Exception fatalException)
            {
                bool oldValue = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(fatalException);
                ExceptionHandler.ShowGUI = oldValue;

                // A failed load can leave the form disabled by Next or OnShown_ViewingResponse
                // without a timer tick to re-enable it. Re-enabling here keeps the form usable
                // after the error is shown.
                Enabled = true;
            }
		}

        private void OnShown_HandlingRequest()
        {
            // Next(false) creates m_Data and fetches the head of the queue. It also starts the
            // timer, so the request is rendered again after the tick.
            if (m_Data == null)
            {
                Next(false);
            }

            // Stamping ReadWhen and saving at once marks the request as read as soon as it is
            // shown. A validation failure lists its errors, and the form still goes on to display
            // the request.
            m_Data.Request.ReadWhen = DateTime.UtcNow;


            try
            {
                using (var conn = new ClientDatabaseConnection())
                {
                    m_Data.Request.Save(conn, Session.CurrentUser);
                }
            }
            catch (ValidationFailedException exceptionValidation)
            {
                using (var frmValErrors = Factory.CreateInstance<frmValidationErrors>())
                {
                    if (frmValErrors != null)
                    {
                        frmValErrors.Errors = exceptionValidation.Errors;

                        WinFormsUtility.ShowFormModal(frmValErrors);
                    }
                }
            }
            catch (Exception fatalException)
            {
                bool oldValue = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(fatalException);
                ExceptionHandler.ShowGUI = oldValue;
            }

            m_btnNext.Enabled = (m_AppointmentQueue.Count > 0);

			// The opened event is raised before rendering, with the id of the request that was
			// just saved.
			GaldaRelEvents.AppointmentRequestOpened.Raise(this, new AppointmentEventArgs(m_Data.Request.Id));

			ObjectToForm();
        }
		
		/// <summary>
		/// Loads one response by id, then its request with notes, its patient and the practice
		/// locations. It fills the form from these directly instead of through m_Data.Fetch, and
		/// disables the toolbar, navigation and commenting.
		/// </summary>
		private void OnShown_ViewingResponse()
		{
			if (m_AppointmentQueue.Count > 0)
			{
				this.Enabled = false;
				
				if (m_Data == null)
				{
					m_Data = new ApptReqObjectModel();
				}
				
				string appointmentResponseId = m_AppointmentQueue[0];
				
				m_AppointmentQueue.RemoveAt(0);
				
				string                            appointmentId; 
                GaldaRelAppointmentResponseCollection responses;
                GaldaRelAppointmentResponse         latestPatientResposne;
                GaldaRelAppointmentRequest          apptReq;
                GaldaRelPatient                     patient;
				
                using (ClientDatabaseConnection conn = new ClientDatabaseConnection())
                {
                    m_SubCategories = new MsgSubCategoriesCollection(conn, MessageCategories.AppointmentRequest, Session.CurrentPractice.Id);

                    if (m_ShowDeleted)
                    {
                        latestPatientResposne = GaldaRelAppointmentResponseCollection.LoadSingleDeleted(conn, appointmentResponseId);
                    }
                    else
                    {
                        latestPatientResposne = GaldaRelAppointmentResponseCollection.LoadSingle(conn, appointmentResponseId);
                    }

					appointmentId = latestPatientResposne.AppointmentId;

					apptReq = new GaldaRelAppointmentRequest(conn, appointmentId);
					apptReq.LoadNotes(conn);
					
                    // m_Data.Request is assigned before the id check because BuildNotesHTML and
                    // ObjectToFormPatientRequest read the request through m_Data. An empty Id
                    // means the request was not found, and the throw is handled by OnShown.
                    m_Data.Request = apptReq;
                    if (string.IsNullOrEmpty(apptReq.Id))
                    {
                        throw new Exception("Original request not found");
                    }

                    responses = new GaldaRelAppointmentResponseCollection(conn, appointmentId);
					
					patient = new GaldaRelPatient(conn, apptReq.PatientId);
                    if (string.IsNullOrEmpty(patient.Id))
                    {
                        throw new Exception("Requesting patient not found");
                    }

                    // Loaded into m_Data so that TranslateLocationId can resolve the requested or
                    // approved location.
                    m_Data.Locations = new GaldaRelLocationCollection(conn, Session.CurrentPractice);

                    // The subcategory label is filled from the routing tree node whose id matches
                    // the request's SubCategoryId. Any failure is ignored and leaves the label
                    // unchanged.
                    try
                    {
                        GaldaRelRoutingTree tree = new GaldaRelRoutingTree(conn, Session.CurrentPractice.Id, apptReq.RequestedOnlineIdId, MessageCategories.AppointmentRequest);

                        if (tree.Count > 0)
                        {
                            foreach (GaldaRelRoutingTreeNode node in tree)
                            {
                                if (UtilityFunctions.GuidCompare(apptReq.SubCategoryId, node.Id))
                                {
                                    this.m_lblApptSubCategory.Text = node.Name;
                                    break;
                                }
                            }
                        }
                    }
                    catch { /* don't care */ }
				}
				
				// Chooses the newest response whose Originator is exactly "PATIENT" among all
				// responses to the request. It may differ from the response id that was opened.
				GaldaRelAppointmentResponse patientResponse = GetLatestResponse(responses, "PATIENT");
				
				ObjectToFormPatientInfo(apptReq, patient);
				ObjectToFormStatusAndPriority(apptReq);
				ObjectToFormPatientRequest(apptReq);

                m_WebBrowser.DocumentText = BuildNotesHTML();

				if (patientResponse == null)
				{
					m_txtReason.Text = apptReq.HttpDecodedReason();
				}
				else
				{
					m_txtReason.Text = patientResponse.Message;
				}
				
				this.Enabled = true;
				
				m_Toolbar.Enabled  = false;
				m_btnNext.Enabled  = false;
				m_btnBack.Enabled  = false;
				m_btnAddComment.Enabled = false;
			}
			else
			{
				this.Close();
			}
		}
		
		/// <summary>
		/// Linear search comparing ids with GuidCompare. Returns the first matching name, or an
		/// empty string when nothing matches.
		/// </summary>
		private string TranslateSubCategory(MsgSubCategoriesCollection collection, string id)
		{
			foreach(MsgSubCategory category in collection)
			{
				if (UtilityFunctions.GuidCompare(category.Id, id))
				{
					return category.Name;
				}
			}
			
			return string.Empty;
		}
		
		/// <summary>
		/// Sorts the collection in place by descending timestamp and returns the first entry from
		/// the given originator, or null when there is none. Callers see the collection reordered.
		/// </summary>
		private GaldaRelAppointmentResponse GetLatestResponse(GaldaRelAppointmentResponseCollection collection, string from)
		{
			collection.SortByResponseTimeStamp(ListSortDirection.Descending);
			
			int i = 0;
			
			// The loop stops at the first match. The second check tells a match apart from running
			// past the end. For example, after sorting [PRACTICE t3, PATIENT t2, PATIENT t1], a
			// search for "PATIENT" returns t2, and an empty collection returns null. The
			// comparison is ordinal and case-sensitive.
			while(i < collection.Count && collection[i].Originator != from)
			{
				i++;
			}
			
			if (i < collection.Count && collection[i].Originator == from)
			{
				return collection[i];
			}
			else
			{
				return null;
			}
		}

		private void m_btnCancelIt_Click(object sender, System.EventArgs e)
		{
            // Canceling a request that is already canceled also sets IsDeleted. A second cancel
            // therefore deletes the request as well.
            if (m_Data.Request.Status == AppointmentStatuses.Canceled)
            {
                m_Data.Request.IsDeleted = true;
            }

			m_Data.Response.Originator = "PRACTICE";
            m_Data.Response.ResponseTimestamp = DateTime.UtcNow;
			
			m_Data.Request.Status = AppointmentStatuses.Canceled;

            try
            {
                using (var conn = new ClientDatabaseConnection())
                {
                    // Both saves and both exports share one TransactionalBlock. Complete is
                    // reached only if all four succeed, and only then are the handled event raised
                    // and the next item loaded.
                    using (var tran = new TransactionalBlock(conn))
                    {
                        m_Data.Request.Save(conn, Session.CurrentUser);
                        m_Data.Response.Save(conn, Session.CurrentUser);

                        m_Data.Request.Export(conn, Session.CurrentUser);
                        m_Data.Response.Export(conn, Session.CurrentUser);

                        tran.Complete();
                    }
                }

                GaldaRelEvents.AppointmentRequestHandled.Raise(this, new AppointmentEventArgs(m_Data.Request.Id));

                Next(false);
            }
            catch (ValidationFailedException exceptionValidation)
            {
                using (var frmValErrors = Factory.CreateInstance<frmValidationErrors>())
                {
                    if (frmValErrors != null)
                    {
                        frmValErrors.Errors = exceptionValidation.Errors;

                        WinFormsUtility.ShowFormModal(frmValErrors);
                    }
                }
            }
            catch (Exception fatalException)
            {
                bool oldValue = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(fatalException);
                ExceptionHandler.ShowGUI = oldValue;
            }
        }
        #endregion

        #region Properties
        /// <summary>
        /// Read by OnShown and ObjectToForm. Set it before the form is shown, because the
        /// constructor starts in HandlingRequest.
        /// </summary>
        public Modes Mode
        {
            get { return m_Mode; }
            set { m_Mode = value; }
        }
        #endregion

        #region Toolbar Handlers ......................
        private void m_btnOpenChart_Click(object sender, System.EventArgs e)
        {
            if (m_Data.Patient != null)
            {
                try
                {
                    this.GaldaRelServices.FireGoToPatientChart(m_Data.Patient.Id);
                }
                catch
                {
                    // ignore failure
                }
            }
        }

        /// <summary>
        /// Creates a host task for the request, linked to the patient when one is loaded. The note
        /// is the request's ToString text cut to its first 1000 characters, so a 1500-character
        /// text keeps characters 0 to 999.
        /// </summary>
        private void m_btnAddToDoTask_Click(object sender, System.EventArgs e)
        {
			string[] patientId = null;

            //taskSubject
            var taskSubject = @"Patient Portal Appointment Request";

            //patientId
            if (m_Data.Patient != null)
            {
                patientId = new string[] { m_Data.Patient.Id };
            }

            //taskNote
            var taskNote = m_Data.Request.ToString();
            if (taskNote.Length > 1000)
            {
                taskNote = taskNote.Substring(0, 1000);
            }

            if (patientId == null)
            {
                this.GaldaRelServices.CreateNewTask(null, taskSubject, "c1836f42-f079-4fc3-8167-83e621deb88d", taskNote, false);
            }
            else
            {
                this.GaldaRelServices.CreateNewTask(patientId, taskSubject, "c1836f42-f079-4fc3-8167-83e621deb88d", taskNote, false);
            }
        }

        /// <summary>
        /// Shows the comment dialog and, on OK, adds a new note with a fresh id, marked dirty, at
        /// index 0 of the request's notes. The note is only in memory until Save, which is why Save
        /// is enabled here.
        /// </summary>
        private void m_btnAddComment_Click(object sender, System.EventArgs e)
        {
            using (var frmAddRequestComment = this.Factory.CreateInstance<frmEnterComment>())
            {
                if (frmAddRequestComment == null)
                {
                    return;
                }

                frmAddRequestComment.DefaultResponseCategory = DefaultResponseCategory.None;
                frmAddRequestComment.AddResponsesVariables(new object[] { this.Session, m_Data.Patient });

                frmAddRequestComment.Icon = this.Icon;

                if (WinFormsUtility.ShowFormModal(frmAddRequestComment) == DialogResult.OK)
                {
                    GaldaRelObjectNote note = new GaldaRelObjectNote();
                    note.CreatedByFirstName = Session.CurrentUser.Person.FirstName;
                    note.CreatedByLastName  = Session.CurrentUser.Person.LastName;
                    note.Id       = Guid.NewGuid().ToString();
                    note.IsDirty  = true;
                    note.ObjectId = m_Data.Request.Id;
                    note.Text     = frmAddRequestComment.CommentText;
                    note.Type     = GaldaRelObjectNoteTypes.General;
                    m_Data.Request.Notes.Insert(0, note);
                    
                    m_WebBrowser.DocumentText = BuildNotesHTML();
                    m_btnSave.Enabled = true;
                }
            }
        }

        /// <summary>
        /// Writes m_Data.Request with the current user. The form is neither reloaded nor advanced.
        /// </summary>
        private void m_btnSave_Click(object sender, System.EventArgs e)
        {
            using (var conn = new ClientDatabaseConnection())
            {
                m_Data.Request.Save(conn, Session.CurrentUser);
            }
        }

        /// <summary>
        /// Refill or query requests get the respond-to-patient dialog. All other request types get
        /// the booking dialog in reply-only mode. Either dialog returning OK moves on with
        /// Next(false).
        /// </summary>
        private void m_btnToolbarReply_Click(object sender, System.EventArgs e)
        {
            switch (m_Data.Request.RequestType)
            {
                case AppointmentRequestType.RefillQuery:
                    using (frmApptRespondToPatient frmReply = Factory.CreateInstance<frmApptRespondToPatient>())
                    {
                        frmReply.Icon    = this.Icon;
                        frmReply.Patient = m_Data.Patient;
                        frmReply.Request = m_Data.Request;

                        if (WinFormsUtility.ShowFormModal(frmReply) == DialogResult.OK)
                        {
                            Next(false);
                        }
                    }
                    break;

                default:
                    using (frmApptBook frmReply = Factory.CreateInstance<frmApptBook>())
                    {
                        frmReply.Icon = this.Icon;
                        frmReply.Patient = m_Data.Patient;
                        frmReply.Request = m_Data.Request;
                        frmReply.ReplyOnly = true;

                        if (WinFormsUtility.ShowFormModal(frmReply) == DialogResult.OK)
                        {
                            Next(false);
                        }
                    }
                    break;
            }
        }

        private void m_btnScheduleAppointment_Click(object sender, System.EventArgs e)
        {
            switch (m_Data.Request.RequestType)
            {
                case AppointmentRequestType.RefillQuery:
                    using (frmApptRespondToPatient frmReply = Factory.CreateInstance<frmApptRespondToPatient>())
                    {
                        frmReply.Icon = this.Icon;
                        frmReply.Patient = m_Data.Patient;
                        frmReply.Request = m_Data.Request;

                        if (WinFormsUtility.ShowFormModal(frmReply) == DialogResult.OK)
                        {
                            Next(false);
                        }
                    }
                    break;

                default:
                    string eId = string.Empty;

                    // An existing EPM appointment id is reused unless it is empty or the all-zero
                    // GUID string. Otherwise the search screen is launched, and if that also
                    // returns neither, no booking dialog is shown.
                    if (!string.IsNullOrEmpty(m_Data.Request.EPMAppointmentId) && (m_Data.Request.EPMAppointmentId != "00000000-0000-0000-0000-000000000000"))
                    {
                        eId = m_Data.Request.EPMAppointmentId;
                    }
                    else
                    {
                        eId = LaunchEPMApptBook();
                    }

                    if (!string.IsNullOrEmpty(eId) && (eId != "00000000-0000-0000-0000-000000000000"))
                    {
                        using (frmApptBook frmReply = Factory.CreateInstance<frmApptBook>())
                        {
                            frmReply.Icon = this.Icon;
                            frmReply.Patient = m_Data.Patient;
                            frmReply.Request = m_Data.Request;
                            frmReply.ReplyOnly = false;
                            frmReply.EPMAppointmentId = eId;

                            if (WinFormsUtility.ShowFormModal(frmReply) == DialogResult.OK)
                            {
                                Next(false);
                            }
                        }
                    }
                    break;
            }
        }

        /// <summary>
        /// Returns the id from the host's appointment search. If the call throws, the error is
        /// reported and an empty string is returned, so the caller skips booking.
        /// </summary>
        private string LaunchEPMApptBook()
        {
            string appointmentId = string.Empty;
            try
            {
                appointmentId = this.GaldaRelServices.LaunchApptSearchScreen(m_Data.Request);
            }
            catch (Exception fatalException)
            {
                bool oldValue = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(fatalException);
                ExceptionHandler.ShowGUI = oldValue;
            }
            return appointmentId;
        }

        /// <summary>
        /// On OK, the request is assigned to the chosen principal and saved. While m_ChartForward
        /// is true, its responses are charted in the same transaction. The form then closes instead
        /// of moving to the next queued item.
        /// </summary>
        private void m_btnForward_Click(object sender, System.EventArgs e)
        {
            using (var f = this.Factory.CreateInstance<frmForwardItem>())
            {
                f.Icon = this.Icon;
                // The item description fills the localized template with the patient record's
                // name, or with "Last, First" from the request when no patient is loaded.
                f.ItemDescription = string.Format(m_sAppointmentRequestFrom.Value, (m_Data.Patient != null) ? m_Data.Patient.BuildNameString() : String.Format("{0}, {1}", m_Data.Request.PatientLastName, m_Data.Request.PatientFirstName));
                f.ItemId = m_Data.Request.Id;
                f.Thread = m_Data.Request.Notes;

                if (WinFormsUtility.ShowFormModal(f) == DialogResult.OK)
                {
                    m_Data.Request.AssignedTo      = f.SelectedPrincipal;
                    m_Data.Request.AssignedToType  = f.SelectedPrincipalType;

                    using (ClientDatabaseConnection dbConn = new ClientDatabaseConnection())
                    using (TransactionalBlock t = new TransactionalBlock(dbConn))
                    {
                        m_Data.Request.Save(dbConn, this.Session.CurrentUser);

                        if (m_ChartForward)
                        {
                            GaldaRelAppointmentResponseCollection responses = new GaldaRelAppointmentResponseCollection(dbConn, m_Data.Request.Id);
                            PatientChartManager patientChartMngr = new PatientChartManager(dbConn);

                            patientChartMngr.ChartApptResponse(dbConn, m_Data.Request, responses, AddToChartType.ForwardedAppointment, string.Empty);
                        }

                        t.Complete();
                    }

                    this.Close();
                }
            }
        }



        #endregion

		#region Designer ..............................
		private System.ComponentModel.IContainer components = null;
		private System.Windows.Forms.Panel m_pnlFormFill;
		private System.Windows.Forms.Label m_lblReceivedValue;
		private System.Windows.Forms.Label m_lblReceived;
		private System.Windows.Forms.Label m_lblPriorityValue;
		private System.Windows.Forms.Label m_lblPriority;
		private System.Windows.Forms.Label m_lblStatusValue;
		private System.Windows.Forms.Label m_lblStatus;
		private System.Windows.Forms.Timer m_tmrNextLoaded;
		private LocalizableString m_sNoProviderRequested;
		private System.Windows.Forms.Label m_lblMsgSubCategoryCaption;
		private System.Windows.Forms.TabControl m_Tabs;
		private System.Windows.Forms.TabPage m_tpRequested;
		private LocalizableString m_sNotSpecified;
		private LocalizableString m_sBadTime;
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
		private System.Windows.Forms.Button m_btnNext;
		private System.Windows.Forms.Button m_btnBack;
		private System.Windows.Forms.GroupBox m_pnlRequest;
		private System.Windows.Forms.TextBox m_txtReason;
		private System.Windows.Forms.Label m_lblProviderCaption;
		private System.Windows.Forms.Label m_lblRequestedProvider;
		private System.Windows.Forms.Label m_lblRequestedLocation;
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
		private System.Windows.Forms.WebBrowser m_WebBrowser;
		private System.Windows.Forms.Button m_btnAddComment;
		private System.Windows.Forms.ToolStripButton m_btnSave;
		private System.Windows.Forms.ToolStripButton m_btnForward;
		private LocalizableString m_sAppointmentRequestFrom;
		private LocalizableString m_sStatusAccepted;
		private System.Windows.Forms.Label m_lblProxyName;
		private System.Windows.Forms.ToolStripButton m_btnAddComments;
		private System.Windows.Forms.ToolStripButton m_btnScheduleAppointment;

		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Designer setup. Both the panel comment button and the toolbar comments button are wired
		/// to m_btnAddComment_Click. The m_tmrNextLoaded interval of 350 ms sets the delay between
		/// a navigation fetch and the form being re-enabled and rendered.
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
			this.m_btnScheduleAppointment = new System.Windows.Forms.ToolStripButton();
			this.m_btnToolbarReply = new System.Windows.Forms.ToolStripButton();
			this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
			this.m_btnAddToDoTask = new System.Windows.Forms.ToolStripButton();
			this.m_btnOpenChart = new System.Windows.Forms.ToolStripButton();
			this.m_btnAddComments = new System.Windows.Forms.ToolStripButton();
			this.m_tmrNextLoaded = new System.Windows.Forms.Timer(this.components);
			this.m_sNoProviderRequested = new LocalizableString();
			this.m_sNotSpecified = new LocalizableString();
			this.m_sBadTime = new LocalizableString();
			this.m_sStatusPending = new LocalizableString();
			this.m_sStatusAwaitingPractice = new LocalizableString();
			this.m_Tooltips = new System.Windows.Forms.ToolTip(this.components);
			this.m_ilButtonImages = new System.Windows.Forms.ImageList(this.components);
			this.m_sAppointmentRequestFrom = new LocalizableString();
			this.m_sStatusAccepted = new LocalizableString();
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
			this.m_ToolStripContainer.ContentPanel.Controls.Add(this.m_pnlFormFill);
			resources.ApplyResources(this.m_ToolStripContainer.ContentPanel, "m_ToolStripContainer.ContentPanel");
			resources.ApplyResources(this.m_ToolStripContainer, "m_ToolStripContainer");
			this.m_ToolStripContainer.Name = "m_ToolStripContainer";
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
			this.m_lblProviderCaption.Font = GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
			this.m_lblProviderCaption.Name = "m_lblProviderCaption";
			// 
			// m_lblRequestedProvider
			// 
			resources.ApplyResources(this.m_lblRequestedProvider, "m_lblRequestedProvider");
			this.m_lblRequestedProvider.Font = GalraNo.GaldaRel.UI.Properties.Settings.Default.Large_Label_Font;
			this.m_lblRequestedProvider.Name = "m_lblRequestedProvider";
			// 
			// m_lblRequestedLocation
			// 
			resources.ApplyResources(this.m_lblRequestedLocation, "m_lblRequestedLocation");
			this.m_lblRequestedLocation.Font = GalraNo.GaldaRel.UI.Properties.Settings.Default.Large_Label_Font;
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
			this.m_lblPatSched.Font = GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
			this.m_lblPatSched.Name = "m_lblPatSched";
			// 
			// m_lblReqDateTimeCaption
			// 
			resources.ApplyResources(this.m_lblReqDateTimeCaption, "m_lblReqDateTimeCaption");
			this.m_lblReqDateTimeCaption.Font = GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
			this.m_lblReqDateTimeCaption.Name = "m_lblReqDateTimeCaption";
			// 
			// m_lblRequestedLocationCaption
			// 
			resources.ApplyResources(this.m_lblRequestedLocationCaption, "m_lblRequestedLocationCaption");
			this.m_lblRequestedLocationCaption.Font = GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
			this.m_lblRequestedLocationCaption.Name = "m_lblRequestedLocationCaption";
			// 
			// m_lblRequestedDateTime
			// 
			resources.ApplyResources(this.m_lblRequestedDateTime, "m_lblRequestedDateTime");
			this.m_lblRequestedDateTime.Font = GalraNo.GaldaRel.UI.Properties.Settings.Default.Large_Label_Font;
			this.m_lblRequestedDateTime.Name = "m_lblRequestedDateTime";
			// 
			// m_lblReasonCaption
			// 
			resources.ApplyResources(this.m_lblReasonCaption, "m_lblReasonCaption");
			this.m_lblReasonCaption.Font = GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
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
			this.m_lblStatus.Font = GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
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
			this.m_lblPriority.Font = GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
			this.m_lblPriority.Name = "m_lblPriority";
			// 
			// m_lblMsgSubCategoryCaption
			// 
			resources.ApplyResources(this.m_lblMsgSubCategoryCaption, "m_lblMsgSubCategoryCaption");
			this.m_lblMsgSubCategoryCaption.Font = GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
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
			this.m_lblReceived.Font = GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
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
			this.m_lblWorkPhone.Font = GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
			this.m_lblWorkPhone.Name = "m_lblWorkPhone";
			// 
			// m_lblWorkPhoneCap
			// 
			resources.ApplyResources(this.m_lblWorkPhoneCap, "m_lblWorkPhoneCap");
			this.m_lblWorkPhoneCap.Font = GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
			this.m_lblWorkPhoneCap.Name = "m_lblWorkPhoneCap";
			// 
			// m_lblHomePhone
			// 
			resources.ApplyResources(this.m_lblHomePhone, "m_lblHomePhone");
			this.m_lblHomePhone.Font = GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
			this.m_lblHomePhone.Name = "m_lblHomePhone";
			// 
			// m_lblHomePhoneCaption
			// 
			resources.ApplyResources(this.m_lblHomePhoneCaption, "m_lblHomePhoneCaption");
			this.m_lblHomePhoneCaption.Font = GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
			this.m_lblHomePhoneCaption.Name = "m_lblHomePhoneCaption";
			// 
			// m_lblDateOfBirth
			// 
			resources.ApplyResources(this.m_lblDateOfBirth, "m_lblDateOfBirth");
			this.m_lblDateOfBirth.Font = GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
			this.m_lblDateOfBirth.Name = "m_lblDateOfBirth";
			// 
			// m_lblDateOfBirthCaption
			// 
			resources.ApplyResources(this.m_lblDateOfBirthCaption, "m_lblDateOfBirthCaption");
			this.m_lblDateOfBirthCaption.Font = GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
			this.m_lblDateOfBirthCaption.Name = "m_lblDateOfBirthCaption";
			// 
			// m_lblNameCaption
			// 
			resources.ApplyResources(this.m_lblNameCaption, "m_lblNameCaption");
			this.m_lblNameCaption.Font = GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
			this.m_lblNameCaption.Name = "m_lblNameCaption";
			// 
			// m_lblPatientName
			// 
			resources.ApplyResources(this.m_lblPatientName, "m_lblPatientName");
			this.m_lblPatientName.Font = GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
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
				this.m_btnScheduleAppointment,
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
			this.m_btnSave.Image = GalraNo.GaldaRel.UI.Properties.Resources.imgSave_16x16;
			this.m_btnSave.Name = "m_btnSave";
			this.m_btnSave.Click += new System.EventHandler(this.m_btnSave_Click);
			// 
			// m_btnForward
			// 
			resources.ApplyResources(this.m_btnForward, "m_btnForward");
			this.m_btnForward.Image = GalraNo.GaldaRel.UI.Properties.Resources.imgForward_16x16;
			this.m_btnForward.Name = "m_btnForward";
			this.m_btnForward.Click += new System.EventHandler(this.m_btnForward_Click);
			// 
			// m_btnScheduleAppointment
			// 
			resources.ApplyResources(this.m_btnScheduleAppointment, "m_btnScheduleAppointment");
			this.m_btnScheduleAppointment.Image = GalraNo.GaldaRel.UI.Properties.Resources.imgBookAppt_16x16;
			this.m_btnScheduleAppointment.Name = "m_btnScheduleAppointment";
			this.m_btnScheduleAppointment.Click += new System.EventHandler(this.m_btnScheduleAppointment_Click);
			// 
			// m_btnToolbarReply
			// 
			resources.ApplyResources(this.m_btnToolbarReply, "m_btnToolbarReply");
			this.m_btnToolbarReply.Image = GalraNo.GaldaRel.UI.Properties.Resources.imgMail_RepliedTo_16x16;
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
			this.m_btnOpenChart.Image = GalraNo.GaldaRel.UI.Properties.Resources.imgFolder_Open_16x16;
			this.m_btnOpenChart.Name = "m_btnOpenChart";
			this.m_btnOpenChart.Click += new System.EventHandler(this.m_btnOpenChart_Click);
			// 
			// m_btnAddComments
			// 
			resources.ApplyResources(this.m_btnAddComments, "m_btnAddComments");
			this.m_btnAddComments.Image = GalraNo.GaldaRel.UI.Properties.Resources.imgFile_16x16;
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
		#endregion
    }
}
