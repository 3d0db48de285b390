/*
 * Implements the handlers of the message compose/read form: opening the chart of a patient
 * involved in the message, deleting it, marking a thread complete, composing replies, adding
 * patients and EMR report result lists as recipients, the unread-notification hour counter and the
 * scheduled-delivery options. Most handlers read or replace the shared m_Message and m_Mode, then
 * refresh dependent controls such as the open-chart button. Report-list additions all funnel
 * through AddReportResultsToDeliveryList, which records the result XML in m_ReportResults and adds
 * a list item to m_ctlToList. Database work opens a ClientDatabaseConnection per operation and
 * disposes it in a using block.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using System.Xml;
using GalraNo.NextMD.UI.BusinessRules;
using GalraNo.NextMD.Managers;
using GalraNo.NextMD.Communications;
using GalraNo.NextMD.Guardian;
using GalraNo.NextMD.Interop;
using GalraNo.NextMD.Core;
using GalraNo.Core.ExceptionHandling;

namespace GalraNo.GaldaRel.UI
{
	internal partial class frmCommunications : GalraNo.NextMD.UI.FormBase
	{
		#region Open chart

		/// <summary>
		/// A patient sender wins over patients in the delivery list; if neither yields an ID, pid
		/// stays empty and no chart navigation is requested.
		/// </summary>
		private void m_btnOpenChart_Click(object sender, System.EventArgs e)
		{
			string pid = string.Empty;

			// check if sender id is a patient
			if (m_Message.SenderType == DeliveryAddressType.Patient)
			{
				pid = m_Message.SenderID;
			}
			// look for patients in the deliver list
			// set ID to first patient found in the deliv list
			else
			{
				pid = FindPatientInDelList();
			}

			if (!string.IsNullOrEmpty(pid))
			{
				this.NextMDServices.FireGoToPatientChart(pid);
			}
		}

        /// <summary>
        /// Recomputes the open-chart button and the panel beside it whenever sender or recipients
        /// change. Example: sender is a user, no patient recipient, but a report list is present,
        /// so the button is disabled while flowLayoutPanel1 stays enabled.
        /// </summary>
        private void SetOpenChartEnabled()
		{
			// enable button if a patient is in the delivery list
			this.m_btnOpenChart.Enabled = !string.IsNullOrEmpty(this.FindPatientInDelList());

			// enable button if sender is a patient
			this.m_btnOpenChart.Enabled |= (m_Message.SenderType == DeliveryAddressType.Patient);

			// The panel stays usable when a chart can be opened or a report list is addressed;
			// otherwise the unread-notification check is cleared before the panel is disabled, so
			// no notification setting remains active while it cannot be edited.
			if (m_btnOpenChart.Enabled)
			{
				this.flowLayoutPanel1.Enabled = true;
			}
			else
			{
				if (HasReportInDelList())
				{
					this.flowLayoutPanel1.Enabled = HasReportInDelList();
				}
				else
				{
					this.chkUnreadNotif.Checked = false;
					this.flowLayoutPanel1.Enabled = false;
				}
			}
		}
		#endregion

		#region Send
		/// <summary>
		/// The true argument selects the send-and-chart path; toolStripButton1 passes false for a
		/// plain send.
		/// </summary>
		private void m_btnSendAndChart_Click(object sender, System.EventArgs e)
		{
			Send(true);
		}

		private void toolStripButton1_Click(object sender, System.EventArgs e)
		{
			Send(false);
		}

		#endregion

		#region delete
		private void m_mnuDelete_Click(object sender, System.EventArgs e)
		{
			try
			{
				// Only one delivery row is flagged as deleted: the first row addressed to the
				// current user, or failing that the first row of the message, and the latter only
				// if some row's address matches one of the user's online profiles.
				using (GalraNo.NextMD.Data.ClientDatabaseConnection cdb = new GalraNo.NextMD.Data.ClientDatabaseConnection() )
				{
					// first try only deleting the messages to this user
					DeliveryList dl =
						new DeliveryList(cdb, m_Message.Id, Session.CurrentUser.Id);
					// if not found try deleting messages to any user
					if (dl.Count == 0)
					{
						dl = new DeliveryList(cdb, m_Message);
						if (dl.Count > 0)
						{
							GalraNo.GaldaRel.Managers.OnlineProfileManager Opm = new OnlineProfileManager(Session);
							GalraNo.GaldaRel.Contracts.GaldaRelRoutingNode[] profiles =
								Opm.FetchOnlineProfileByUserPractice(this.Session.CurrentUserId, Session.CurrentPractice.Id);
							// Profile IDs are compared case-insensitively with the invariant
							// culture, so an address ID differing only in letter case still counts
							// as the user's.
							if (!dl.Any(m => profiles.Any(x => x.Id.Equals(m.AddressId, StringComparison.InvariantCultureIgnoreCase))))
							{
								//none of the Delivery Address IDs belongs to one of the user's online profiles,
								//so scrap the DeliveryList; we won't delete anything this time around.
								dl = null;
							}
						}
					}
					if (dl != null && dl.Count > 0)
					{
						dl[0].IsDeleted = true;
						dl[0].Save(cdb, Session.CurrentUser);
					}
				}
				// Dirty is cleared before Close so closing does not treat the form as having
				// unsaved edits; this happens even when no row was found to delete.
				this.IsDirty = false;
				this.Close();
			}
			catch
			{
				throw;
			}
		}
		#endregion

		#region Add report
		private void m_btnAddReportResults_Click(object sender, System.EventArgs e)
		{
			// DoEvents lets pending window messages, such as repaints after the click, be
			// processed before the report engine call blocks the UI thread.
			Application.DoEvents();
			AddMemorizedReportResultsToDeliveryList();
		}

		/// <summary>
		/// Inserts Report Results Data into DML
		/// </summary>
		/// <param name="reportName"></param>
		/// <param name="reportXML"></param>
		public void AddReportResultSet(string reportName, string reportXML)
		{
			AddReportResultsToDeliveryList(reportXML, reportName);
		}

		/// <summary>
		/// Adds report results XML to message
		/// </summary>
		/// <param name="ResultXML"></param>
		/// <param name="optionalReportName"></param>
		private void AddReportResultsToDeliveryList(string ResultXML, string optionalReportName)
		{
			GalraNo.NextMD.Interop.EmrReportEngine emrEngine =
				new GalraNo.NextMD.Interop.EmrReportEngine(UtilityFunctions.GetExecutableFolder());
			DeliveryAddress dlItem;
			XmlDocument resultDOM = new XmlDocument();
			resultDOM.LoadXml(ResultXML);

			string reportName;
			if (!string.IsNullOrEmpty(optionalReportName))
			{
				reportName = optionalReportName;
			}
			else
			{
				// With no explicit name, the Report/name element is used; if it is absent the name
				// becomes empty and the generic label below is chosen.
				XmlNode nameNode = resultDOM.SelectSingleNode("//Report/name");
				reportName = nameNode != null ? nameNode.InnerText : string.Empty;
			}
			int patCount = resultDOM.SelectNodes("//results/person").Count;
			// Cancel the request if patient list is empty 
			if (patCount == 0)
			{
				MessageBox.Show("This patient list is empty.");
				return;
			}
			// A personal patient document cannot go to a patient list, so the whole list is
			// refused while such an attachment exists.
			if (this.HasPersonalAttachment)
			{
				MessageBox.Show("Currently there is a patient's personal document attached to this message.\r\n" +
					"In order to send this message to multiple patients please remove the personal document."
					, "Patient Document Attached"
					, MessageBoxButtons.OK
					, MessageBoxIcon.Warning);
				return;
			}

			// initialize EMR report engine
			emrEngine.EnterpriseId = this.Session.CurrentEnterpriseEmrId;
			emrEngine.PracticeId = this.Session.CurrentPracticeEmrId;
			emrEngine.UserId = int.Parse(this.Session.CurrentUser.Id);

			// insert report results list
			dlItem = new DeliveryAddress();
			dlItem.AddressId = null;
			dlItem.AddressType = DeliveryAddressType.PatientReportList;
			dlItem.CommunicationsId = m_Message.Id;
			if (string.IsNullOrEmpty(reportName))
			{
				dlItem.Name = string.Format("Report results ({0} patients)", patCount);
			}
			else
			{
				dlItem.Name = reportName + " (" + patCount.ToString() + " patients)";
			}


			m_ReportResults.Add(dlItem, ResultXML);
			m_ctlToList.Items.Add(dlItem);
		}

		/// <summary>
		/// Menu and button entry point that uses the default source, not the report server.
		/// </summary>
		private void AddMemorizedReportResultsToDeliveryList()
		{
			AddMemorizedReportResultsToDeliveryList(false);
		}

		/// <summary>
		/// Lets the user pick a memorized report through the EMR report engine, from the report
		/// server when the flag is set, and adds its results as a recipient list.
		/// </summary>
		private void AddMemorizedReportResultsToDeliveryList(bool useReportServerAsSource)
		{
			// A reply may carry content about one patient, so broadcasting it to a list needs
			// explicit confirmation; No aborts before any control is changed.
			if (m_Mode == Modes.Replying)
			{
				if (MessageBox.Show("You are replying to a patient's message and this message may contain PHI information.\r\n Do you want to send this to multiple patients?", "Replying to patient", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) == DialogResult.No)
				{
					return;
				}
			}

			this.Cursor = Cursors.WaitCursor;
			// The five report-related controls are saved and then disabled so no second report
			// request starts while the engine dialog is open; the finally block restores each one
			// to its saved value rather than forcing it on.
			bool prevAddResEnabled = this.m_btnAddReportResults.Enabled;
			bool prevAddResFromRepEnabled = this.m_btnAddReportResultsFromRepSerever.Enabled;
			bool prevMemResMenuEnabled = this.m_mnuMemorizedReportResult.Enabled;
			bool prevSearchPatEnabled = this.m_mnuSearchForPatients.Enabled;
			bool prevAdhocRepEnabled = this.m_btnAdHocReport.Enabled;
			this.m_btnAddReportResults.Enabled = false;
			this.m_btnAddReportResultsFromRepSerever.Enabled = false;
			this.m_mnuMemorizedReportResult.Enabled = false;
			this.m_mnuSearchForPatients.Enabled = false;
			this.m_btnAdHocReport.Enabled = false;

			try
			{
				this.Cursor = Cursors.WaitCursor;
				GalraNo.NextMD.Interop.EmrReportEngine emrEngine = new GalraNo.NextMD.Interop.EmrReportEngine(UtilityFunctions.GetExecutableFolder());
				// initialize EMR report engine
				emrEngine.EnterpriseId = this.Session.CurrentEnterpriseEmrId;
				emrEngine.PracticeId = this.Session.CurrentPracticeEmrId;
				emrEngine.UserId = int.Parse(this.Session.CurrentUser.Id);
				emrEngine.UseReportServerAsSource = useReportServerAsSource;
				// invoke EMR
				string ResultXML = emrEngine.SelectMemorizedReport();
				// An empty string from the engine adds nothing to the delivery list.
				if (!String.IsNullOrEmpty(ResultXML))
				{
					AddReportResultsToDeliveryList(ResultXML, string.Empty);
				}
			}
			catch (Exception ex)
			{
				this.Cursor = Cursors.Default;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
			}
			finally
			{
				this.m_btnAddReportResults.Enabled = prevAddResEnabled;
				this.m_btnAddReportResultsFromRepSerever.Enabled = prevAddResFromRepEnabled;
				this.m_mnuMemorizedReportResult.Enabled = prevMemResMenuEnabled;
				this.m_mnuSearchForPatients.Enabled = prevSearchPatEnabled;
				this.m_btnAdHocReport.Enabled = prevAdhocRepEnabled;
				this.Cursor = Cursors.Default;
			}



		}

		private void m_btnAdHocReport_Click(object sender, System.EventArgs e)
		{
			Application.DoEvents();
			AddAdHocReportResultsToDeliveryList();
		}

		/// <summary>
		/// Same flow as the memorized-report path but through the ad hoc report selector, and with
		/// no catch: engine errors propagate to the caller after the finally block has restored the
		/// controls and cursor.
		/// </summary>
		private void AddAdHocReportResultsToDeliveryList()
		{
			if (m_Mode == Modes.Replying)
			{
				if (MessageBox.Show("You are replying to a patient's message and this message may contain PHI information.\r\n Do you want to send this to multiple patients?",
													"Replying to patient",
													MessageBoxButtons.YesNo,
													MessageBoxIcon.Warning) == DialogResult.No)
				{
					return;
				}
			}
			// first store the current enabled status of report result related buttons
			bool prevAddResEnabled = this.m_btnAddReportResults.Enabled;
			bool prevAddResFromRepEnabled = this.m_btnAddReportResultsFromRepSerever.Enabled;
			bool prevMemResMenuEnabled = this.m_mnuMemorizedReportResult.Enabled;
			bool prevSearchPatEnabled = this.m_mnuSearchForPatients.Enabled;
			bool prevAdhocRepEnabled = this.m_btnAdHocReport.Enabled;
			// and then disable all of them
			this.m_btnAddReportResults.Enabled = false;
			this.m_btnAddReportResultsFromRepSerever.Enabled = false;
			this.m_mnuMemorizedReportResult.Enabled = false;
			this.m_mnuSearchForPatients.Enabled = false;
			this.m_btnAdHocReport.Enabled = false;
			// do the rest
			try
			{
				this.Cursor = Cursors.WaitCursor;
				GalraNo.NextMD.Interop.EmrReportEngine emrEngine =
					new GalraNo.NextMD.Interop.EmrReportEngine(UtilityFunctions.GetExecutableFolder());
				// initialize EMR report engine
				emrEngine.EnterpriseId = this.Session.CurrentEnterpriseEmrId;
				emrEngine.PracticeId = this.Session.CurrentPracticeEmrId;
				emrEngine.UserId = int.Parse(this.Session.CurrentUser.Id);
				// invoke EMR
				string ResultXML = emrEngine.SelectAdHocReport();
				if (!String.IsNullOrEmpty(ResultXML))
				{
					AddReportResultsToDeliveryList(ResultXML, string.Empty);
				} // if (!String.IsNullOrEmpty(ResultXML))
			}
			finally
			{
				m_btnAddReportResults.Enabled = prevAddResEnabled;
				this.m_btnAddReportResultsFromRepSerever.Enabled = prevAddResFromRepEnabled;
				this.m_mnuMemorizedReportResult.Enabled = prevMemResMenuEnabled;
				this.m_mnuSearchForPatients.Enabled = prevSearchPatEnabled;
				this.m_btnAdHocReport.Enabled = prevAdhocRepEnabled;
				this.Cursor = Cursors.Default;
			}
		}

		private void m_mnuMemorizedReportResult_Click(object sender, System.EventArgs e)
		{
			AddMemorizedReportResultsToDeliveryList();
		}

		private void m_mnuSearchForPatients_Click(object sender, System.EventArgs e)
		{
			AddAdHocReportResultsToDeliveryList();
		}
		#endregion

		#region mark as completed

		// mark as completed menu item clicked
		private void m_mnuMarkAsCompleted_Click(object sender, System.EventArgs e)
		{
			// The button is synced from m_Message.Completed after the update so menu item and
			// toolbar button always show the same state.
			MarkCompleteMessages(m_mnuMarkAsCompleted.Checked);
			m_btnMarkAsCompleted.Checked = m_Message.Completed;
		}

		// mark as completed button clicked
		private void m_btnMarkAsCompleted_Click(object sender, System.EventArgs e)
		{
			MarkCompleteMessages(m_btnMarkAsCompleted.Checked);
			m_mnuMarkAsCompleted.Checked = m_Message.Completed;
		}

		// flag the mail thread. all participating messages will have a similar flag
		private void MarkCompleteMessages(bool checkFlag)
		{
			foreach (NextMDCommunication message in m_Message.History)
			{
				message.Completed = checkFlag;
			}

			m_Message.Completed = checkFlag;

			CompletedChanged();
		}

		/// <summary>
		/// Persists the completed flag, updates the title suffix, writes an audit record and raises
		/// MailMessageContentsChanged so other views refresh. Database errors propagate; only audit
		/// errors are suppressed.
		/// </summary>
		private void CompletedChanged()
		{
			Application.DoEvents();
			this.Cursor = Cursors.WaitCursor;
			try
			{
				// save the message status
				using (GalraNo.NextMD.Data.ClientDatabaseConnection cdb = new GalraNo.NextMD.Data.ClientDatabaseConnection())
				{
					// Only in Reading mode does the current message already exist in the database;
					// new or reply messages are saved later through the send path.
					if (m_Mode == Modes.Reading)
					{
						// save the message if this is not a new message -  bug 11702
						m_Message.Save(cdb, Session.CurrentUser);
					}

					// mark the messages in thread set to this state
					foreach (NextMDCommunication message in m_Message.History)
					{
						message.Save(cdb, Session.CurrentUser);
					}
				}

				// audit this event
				string emrPersonId = string.Empty;
				string pid = string.Empty;
				m_Message.ExtractPersonAuditData(ref pid, ref emrPersonId);
				if (m_Message.Completed)
				{
					// The contains check keeps the suffix from being appended twice when the flag
					// is set repeatedly.
					if (!this.Text.Contains(" - [Complete]"))
					{
						this.Text += " - [Complete]";
					}
					try
					{
						GalraNo.GaldaRel.Auditing.Audit.GetInstance().MessageMarkedCompleted(m_Message.Id, pid, emrPersonId);
					}
					catch
					{ } // don't want this to fail if audit is off
				}
				else
				{
					this.Text = this.Text.Replace(" - [Complete]", "");
					try
					{
						GalraNo.GaldaRel.Auditing.Audit.GetInstance().MessageMarkedUncompleted(m_Message.Id, pid, emrPersonId);
					}
					catch
					{ } // don't want this to fail if audit is off
				}
				// Raised after both saves and the audit so listeners see the stored state.
				NextMDEvents.MailMessageContentsChanged.Raise(this, new MailMessageEventArgs(m_Message));
			}
			finally
			{
				this.Cursor = Cursors.Default;
			}
		}
		#endregion

		#region Context menu
		private void SetupContextMenu()
		{
			// populate the context menu with all defined default responses
			this.contextMenuDefaultResponses1.AddVariables(Session);
			// Restricts the editor's default responses to the message center category.
			this.m_richTextEditor.CurrentCategory = GalraNo.GaldaRel.Practice.DefaultResponseCategory.MESSAGE_CENTER;
		}
		#endregion

		#region Patients

		private void m_btnAddOriPatient_Click(object sender, System.EventArgs e)
		{
			// The original patient can be added once; both the command and the button are disabled
			// afterwards to prevent a duplicate recipient.
			if (m_OriMsgPatient != null)
			{
				AddPatientToDelivList(m_OriMsgPatient);
				CommandEnabled(CMD_ADD_ORI_PATIENT, false);
				this.m_btnAddMsgPatient.Enabled = false;
			}
		}

		// get reply patient
		private void m_mnuReplyToPatient_Click(object sender, System.EventArgs e)
		{
			// must fetch a patient if this is to be used
			if (m_OriMsgPatient == null)
				return;
			// disable dialog while a reply is created
			this.Enabled = false;
			this.Refresh();

			// The previous message is kept only to carry its completed flag into the reply.
			NextMDCommunication prevMessage = m_Message;
			// create a reply to this message
			m_Message = m_Message.ComposeReply(m_OriMsgPatient);

			// set this user as the sender of the message
			m_Message.SenderID = Session.CurrentUser.Id;
			m_Message.SenderType = DeliveryAddressType.User;
			m_Message.SenderName = Session.CurrentUser.ToString();
			m_Message.Completed = prevMessage.Completed;

			// reply mode
			SetMode(Modes.Replying);

			// disable the copy patient button
			CommandEnabled(CMD_ADD_ORI_PATIENT, false);
			// Prepares the add-to-chart menu with the session's EMR context now that a reply
			// exists.
			ShowAddToEncounterMenu();
			this.m_btnAddMsgPatient.Enabled = false;

			// set the form fileds with the contents of the reply
			MessageToForm(true);
			// Length is cleared before the start so the caret sits at the top of the body with no
			// selected text.
			this.m_txtBody.SelectionLength = 0;
			this.m_txtBody.SelectionStart = 0;

			// enable dialog after a reply is created
			this.Enabled = true;
			// focus on the body
			this.m_txtBody.Focus();
			// The reply has new recipients, so chart and report availability are recomputed.
			SetOpenChartEnabled();
			this.DisableAddPatientAndAddReportMenuItems();
		}

		/// <summary>
		/// Copies the session's user, practice, enterprise, provider and location identifiers into
		/// the add-to-chart menu and hides the option to update the original encounter.
		/// </summary>
		private void ShowAddToEncounterMenu()
		{
			using (GalraNo.NextMD.Data.ClientDatabaseConnection cdb = new GalraNo.NextMD.Data.ClientDatabaseConnection())
			{
				m_mnuAddToChart.CurrentUser = Session.CurrentUser;
				m_mnuAddToChart.CurrentUserId = Session.CurrentUserId;
				m_mnuAddToChart.CurrentPracticeEmrId = Session.CurrentPracticeEmrId;
				m_mnuAddToChart.CurrentEnterpriseEmrId = Session.CurrentEnterpriseEmrId;
				m_mnuAddToChart.CurrentEmrProviderId = Session.CurrentEmrProviderId;
				m_mnuAddToChart.CurrentEmrLocationId = Session.CurrentEmrLocationId;
				m_mnuAddToChart.ShowUpdateOriginalEnc = false;
			}     // using ...
		}     // ShowAddToEncounterMenu()

		#endregion

		#region Send
		private void m_mnuSendAndChart_Click(object sender, System.EventArgs e)
		{
			Send(true);
		}

		// reply to all and reply chart
		private void m_mnuReplyToAll_Click(object sender, System.EventArgs e)
		{
			// disable dialog while a reply is created
			this.Enabled = false;
			this.Refresh();

			NextMDCommunication prevMessage = m_Message;
			// create a reply to all message 
			m_Message = m_Message.ComposeReply(false);

			// set this user as the sender of the message
			m_Message.SenderID = Session.CurrentUser.Id;
			m_Message.SenderType = DeliveryAddressType.User;
			m_Message.SenderName = Session.CurrentUser.ToString();
			m_Message.Completed = prevMessage.Completed;

			// add all the recipients of the message (if any)
			if (m_AllRecipients.Count > 1)
			{
				for (int nCtr = 0; nCtr < m_AllRecipients.Count; nCtr++)
				{
					m_AllRecipients[nCtr].Id = System.Guid.NewGuid().ToString();
					m_AllRecipients[nCtr].CommunicationsId = m_Message.Id;
				}
				m_Message.ToList.Clear();
				m_Message.ToList = m_AllRecipients;
			}

			// reply mode
			SetMode(Modes.Replying);

			// disable the copy patient button and the send/chart button
			CommandEnabled(CMD_ADD_ORI_PATIENT, false);
			this.m_btnAddMsgPatient.Enabled = false;

			// set the form fileds with the contents of the reply
			MessageToForm(false);
			this.m_txtBody.SelectionLength = 0;
			this.m_txtBody.SelectionStart = 0;

			// enable dialog after a reply is created
			this.Enabled = true;
			// focus on the body
			this.m_txtBody.Focus();
			SetOpenChartEnabled();
		}
		#endregion Send

		#region body
		private void m_txtBody_TextChanged(object sender, System.EventArgs e)
		{
			// Any body edit marks the form dirty; delete clears it before closing.
			IsDirty = true;
		}
		#endregion

		#region Unread Notification
		/// <summary>
		/// Convenience overload that opens and disposes its own connection.
		/// </summary>
		private string GetUserPrefs(string key)
		{
			using (GalraNo.NextMD.Data.ClientDatabaseConnection cdb = new GalraNo.NextMD.Data.ClientDatabaseConnection())
			{
				return this.GetUserPrefs(cdb, key);
			}
		}
		/// <summary>
		/// Returns the first stored value for the key in the current user, practice and enterprise
		/// scope. A null connection gives an empty string, while no matching preference gives null,
		/// so callers must handle both.
		/// </summary>
		private string GetUserPrefs(GalraNo.NextMD.Data.ClientDatabaseConnection cdb, string key)
		{
			string value = null;
			if (cdb == null)
				return string.Empty;
			UserPreferenceCollection userPreference = new UserPreferenceCollection(cdb, Session.CurrentUser, Session.CurrentPractice, Session.CurrentEnterprise, key);
			if (userPreference.Count > 0)
			{
				value = userPreference[0].Value;
			}
			return value;
		}
		private void SetUserPrefs(string key, string value)
		{
			using (GalraNo.NextMD.Data.ClientDatabaseConnection cdb = new GalraNo.NextMD.Data.ClientDatabaseConnection())
			{
				this.SetUserPrefs(cdb, key, value);
			}
		}
		/// <summary>
		/// Writes the key and value as a preference for the current user, practice and enterprise;
		/// a null connection does nothing.
		/// </summary>
		private void SetUserPrefs(GalraNo.NextMD.Data.ClientDatabaseConnection cdb, string key, string value)
		{
			if (cdb == null)
				return;
			UserPreference userPref = new UserPreference(key, value, Session.CurrentPractice, Session.CurrentEnterprise, Session.CurrentUser);
			userPref.Save(cdb, Session.CurrentUser);
		}

		/// <summary>
		/// Exposes the notification hours control as a string; setting it converts once and writes
		/// both the control and the message's UnreadNotificationInterval so they cannot drift
		/// apart. A non-numeric value makes Convert.ToInt32 throw.
		/// </summary>
		string IntervalHours
		{
			get
			{
				return this.m_txtNotifyHours.Value.ToString();
			}
			set
			{
				this.m_txtNotifyHours.Value = Convert.ToInt32(value);
				m_Message.UnreadNotificationInterval = Convert.ToInt32(value);
			}
		}		
		private void btnHrsUp_Click(object sender, System.EventArgs e)
		{
			IncrHours();
		}

		private void btnHrsDwn_Click(object sender, System.EventArgs e)
		{
			DecrHours();
		}

		/// <summary>
		/// Raises the interval by one while it has at most four digits, so 9999 is the largest
		/// value reached; conversion or assignment errors are swallowed and leave the value
		/// unchanged.
		/// </summary>
		private void IncrHours()
		{
			try
			{
				int val = Convert.ToInt32(IntervalHours);
				val++;
				string valStr = val.ToString();
				if (valStr.Length <= 4)
					IntervalHours = valStr;
			}
			catch
			{ }
		}
		/// <summary>
		/// Lowers the interval by one but never below 1: at 1 the new value 0 fails the check and
		/// nothing is written.
		/// </summary>
		private void DecrHours()
		{
			try
			{
				int val = Convert.ToInt32(IntervalHours);
				val--;
				if (val > 0)
					IntervalHours = val.ToString();
			}
			catch
			{ }
		}

		#endregion

		#region To
		// contextMenuTo popup
		private void contextMenuTo_Opening(object sender, System.ComponentModel.CancelEventArgs e)
		{
			// Only composable messages can gain recipients, so the active patient shortcut is
			// offered only in New and Replying modes.
			if (m_Mode == Modes.New || m_Mode == Modes.Replying)
			{
				// bring up selected patient as a menu item
				if (!this.contextMenuTo.Items.ContainsKey("mnuSelectedPatient"))
				{
					FetchActiveGaldaRelPatient();
					if (m_SelectedActiveGaldaRelPatient != null)
					{
						ToolStripMenuItem mnuPatient = new ToolStripMenuItem();
						mnuPatient.Name = "mnuSelectedPatient";
						mnuPatient.Text = string.Format("{0} {1}", m_SelectedActiveGaldaRelPatient.FirstName, m_SelectedActiveGaldaRelPatient.LastName);
						mnuPatient.Tag = m_SelectedActiveGaldaRelPatient;
						// The user icon's magenta pixels are treated as transparent.
						mnuPatient.Image = global::GalraNo.NextMD.UI.Properties.Resources.imgUser_16x16; //bug 30585 
						mnuPatient.ImageTransparentColor = System.Drawing.Color.Magenta; //bug 30585
						mnuPatient.Click += new EventHandler(mnuSelectedPatient_Click);
						this.contextMenuTo.Items.Insert(0, mnuPatient);
					}
				}
			}
		}

		// m_mnuAddRecipient popup
		private void m_mnuAddRecipient_DropDownOpening(object sender, System.EventArgs e)
		{
			// Same shortcut as the To context menu, inserted at the top of the Add Recipient
			// drop-down.
			if (m_Mode == Modes.New || m_Mode == Modes.Replying)
			{
				// bring up selected patient as a menu item
				if (!this.m_mnuAddRecipient.DropDownItems.ContainsKey("mnuSelectedPatient"))
				{
					FetchActiveGaldaRelPatient();
					if (m_SelectedActiveGaldaRelPatient != null)
					{
						ToolStripMenuItem mnuPatient = new ToolStripMenuItem();
						mnuPatient.Name = "mnuSelectedPatient";
						mnuPatient.Text = string.Format("{0} {1}", m_SelectedActiveGaldaRelPatient.FirstName, m_SelectedActiveGaldaRelPatient.LastName);
						mnuPatient.Tag = m_SelectedActiveGaldaRelPatient;
						mnuPatient.Image = global::GalraNo.NextMD.UI.Properties.Resources.imgUser_16x16; //bug 30585
						mnuPatient.ImageTransparentColor = System.Drawing.Color.Magenta; //bug 30585
						mnuPatient.Click += new EventHandler(mnuSelectedPatient_Click);
						m_mnuAddRecipient.DropDownItems.Insert(0, mnuPatient);
					}
				}
			}
		}

		/// <summary>
		/// The menu item's Tag carries the person chosen when the item was built.
		/// </summary>
		private void mnuSelectedPatient_Click(object sender, System.EventArgs e)
		{
			ToolStripMenuItem mnuPatient = (ToolStripMenuItem)sender;
			NGWebPerson patient = (NGWebPerson)mnuPatient.Tag;
			AddPersonToDelivList(patient);
		}

		/// <summary>
		/// Rebuilds the drop-down with the active patient and an "Other Patients" search entry.
		/// Removing the direct click handler keeps a click on the parent item from opening the
		/// search as well; with no active patient the drop-down stays empty and the handler is left
		/// in place.
		/// </summary>
		private void PopulateToPatient(ToolStripMenuItem mnuItem)
		{
			// only do this for new and reply messages
			if (m_Mode != Modes.Reading)
			{
				FetchActiveGaldaRelPatient();
				mnuItem.DropDownItems.Clear();
				if (m_SelectedActiveGaldaRelPatient != null)
				{
					// add option to add selected patient
					ToolStripMenuItem toPatMenu = new ToolStripMenuItem();
					toPatMenu.Name = "mnuSelectedPatient";
					toPatMenu.Text = string.Format("{0} {1}", m_SelectedActiveGaldaRelPatient.FirstName, m_SelectedActiveGaldaRelPatient.LastName);
					toPatMenu.Tag = m_SelectedActiveGaldaRelPatient;
					toPatMenu.Click += new EventHandler(mnuSelectedPatient_Click);
					mnuItem.DropDownItems.Add(toPatMenu);

					// add option to search for a patient
					mnuItem.DropDownItems.Add("Other Patients", null, new EventHandler(m_btnAddPatient_Click));
					mnuItem.Click -= new EventHandler(m_btnAddPatient_Click);
				}
			}
		}

		/// <summary>
		/// A preset patient ID takes priority and is looked up in the database, adding only the
		/// first match; otherwise the active patient is added when the form was asked to include
		/// it. Both branches act only on a new message.
		/// </summary>
		private void PreFillRecipient()
		{
			if (!string.IsNullOrEmpty(m_presetPatRecipientId))
			{
				using (GalraNo.NextMD.Data.ClientDatabaseConnection cdb = new GalraNo.NextMD.Data.ClientDatabaseConnection())
				{
					GalraNo.GaldaRel.Guardian.NGWebPersonCollection personColl = new GalraNo.GaldaRel.Guardian.NGWebPersonCollection(cdb, m_presetPatRecipientId, false);
					if (m_Mode == Modes.New && personColl.Count > 0)
					{
						AddPersonToDelivList(personColl[0]);
					}
				}
			}
			else if (m_Mode == Modes.New && m_includeActiveGaldaRelPatient)
			{
				FetchActiveGaldaRelPatient();
				if (m_SelectedActiveGaldaRelPatient != null)
				{
					AddPersonToDelivList(m_SelectedActiveGaldaRelPatient);
				}
			}
		}

		/// <summary>
		/// Gets the active person for the current NextMD session
		/// </summary>
		/// <param name="session"></param>
		/// <returns></returns>
		private string GetActivePersonId(GalraNo.NextMD.Data.ClientDatabaseConnection cdb, NextMDSessionGlobals session)
		{
			string personId = string.Empty;
			try
			{
				// Maps the host application to the product ID stored in the table: 1 for NGEMR, 0
				// for NGPM, 2 for anything else.
				int zenreroAppType = ((session.HostApplicationType == NextMDSessionGlobals.ApplicationType.NGEMR) ? 1
					: ((session.HostApplicationType == NextMDSessionGlobals.ApplicationType.NGPM) ? 0 : 2));
				INGCUserAccessToken trx;
				trx = GalraNo.GaldaRel.Interop.ComObjects.CreateZENREROUserAccessToken(UtilityFunctions.GetExecutableFolder());
				string stationId = System.Environment.MachineName;
				// The access token's station ID is preferred; the machine name is used when the
				// token is missing or returns an empty ID.
				if (trx != null && !string.IsNullOrEmpty(trx.GetStationID()))
				{
					stationId = trx.GetStationID();
				}
				// get the user who is using this station
				// from the active_stations table.
				GalraNo.Data.SmartValue smartValue = cdb.ExecuteSmartValue(@"SELECT person_id FROM ACTIVE_STATIONS WHERE station_id = @station_id AND practice_id = @practice_id AND user_id = @user_id 
                                   AND product_id = @product_id AND person_id IS NOT NULL",
														 new GalraNo.Data.SmartParam("@station_id", stationId),
														 new GalraNo.Data.SmartParam("@practice_id", session.CurrentPracticeEmrId),
														  new GalraNo.Data.SmartParam("@user_id", session.CurrentUserId),
														 new GalraNo.Data.SmartParam("@product_id", zenreroAppType));

				if (!smartValue.IsNull)
				{
					personId = smartValue.Value.ToString();
				}
			}
			catch (Exception)
			{
				// nothing we can do really if it fails
			}
			return personId;
		}

		#endregion

		#region Report

		/// <summary>
		/// Same memorized-report flow but with the report server as source.
		/// </summary>
		private void m_btnAddReportResultsFromRepSerever_Click(object sender, System.EventArgs e)
		{
			Application.DoEvents();
			AddMemorizedReportResultsToDeliveryList(true);
		}

		#endregion

		#region Unread Notification
		private void btnHrsUp_MouseDown(object sender, MouseEventArgs e)
		{
			StartUnreadNotifTimer(true);
		}

		private void btnHrsUp_MouseUp(object sender, MouseEventArgs e)
		{
			StopUnreadNotifTimer();
		}

		/// <summary>
		/// Auto-repeat while the hours button is held: the timer starts at 250 ms and each tick
		/// repeats the step in the chosen direction.
		/// </summary>
		private void StartUnreadNotifTimer(bool isIncrease)
		{
			m_UnreadNotifTimer.Interval = 250;
			m_increaseFlag = isIncrease;
			m_UnreadNotifTimer.Start();
		}

		private void StopUnreadNotifTimer()
		{
			m_UnreadNotifTimer.Stop();
		}

		private void m_UnreadNotifTimer_Tick(object sender, System.EventArgs e)
		{
			// Each tick shortens the interval by 20 ms down to a floor of 50, so the repeat
			// accelerates: 250, 230, and so on to 70, then 50, where it stays.
			if (m_UnreadNotifTimer.Interval > 50)
			{
				m_UnreadNotifTimer.Interval = m_UnreadNotifTimer.Interval - 20;
			}
			if (m_increaseFlag)
			{
				IncrHours();
			}
			else
			{
				DecrHours();
			}
		}

		private void btnHrsDwn_MouseDown(object sender, MouseEventArgs e)
		{
			StartUnreadNotifTimer(false);
		}

		private void btnHrsDwn_MouseUp(object sender, MouseEventArgs e)
		{
			StopUnreadNotifTimer();
		}
		#endregion

		#region Schdl Request
		/// <summary>
		/// Set up data items to be displayed, 
		/// loaded from the delayed options table
		/// </summary>
		private void PopulateSchdlOptions()
		{
			m_SchdlSelectionBox.Items.Clear();
			List<string> opt = new List<string>();

			using (GalraNo.NextMD.Data.ClientDatabaseConnection cdb = new GalraNo.NextMD.Data.ClientDatabaseConnection())
			{
				using (GalraNo.Data.SmartDataTable weeknum = new GalraNo.Data.SmartDataTable(
							 "select number_of_week from brilelix_delayed_options where delete_ind <> 'Y' order by number_of_week",
							 cdb,
							 new GalraNo.Data.SmartParam[] { }))
				{
					foreach (GalraNo.Data.SmartRow eachweek in weeknum)
					{
						opt.Add(eachweek["number_of_week"].Value.ToString());
					}
				}
			}

			BindingList<UnitsWeek> dataLists = new BindingList<UnitsWeek>();

			foreach (string eachweek in opt)
			{
				int month;

				month = int.Parse(eachweek) / 4;
				switch (month)
				{
					case 0: //month is zero means it's less than 4 weeks, add 'Week' to the unit
						string aweek = (int.Parse(eachweek) == 1) ? " Week" : " Weeks";
						dataLists.Add(
										 new UnitsWeek
										 {
											 Name = eachweek + aweek,
											 Value = int.Parse(eachweek)
										 });
						break;
					case 12: dataLists.Add(new UnitsWeek
					{
						Name = "1 Year",
						Value = int.Parse(eachweek)
					});
						break;
					case 24: dataLists.Add(new UnitsWeek
					{
						Name = "2 Years",
						Value = int.Parse(eachweek)
					});
						break;
					default:
						string amonth = (int.Parse(eachweek) == 4) ? " Month" : " Months";
						dataLists.Add(
										 new UnitsWeek
										 {
											 Name = month + amonth,
											 Value = int.Parse(eachweek)
										 });
						break;
				}
			}
			m_SchdlSelectionBox.ValueMember = "Value";
			m_SchdlSelectionBox.DisplayMember = "Name";
			m_SchdlSelectionBox.DataSource = dataLists;
			// Index -1 leaves no delay preselected after binding.
			m_SchdlSelectionBox.SelectedIndex = -1;
		}

		/// <summary>
		/// Initialization of all scheduling component
		/// </summary>
		private void InitSchdlControls()
		{
			// The options are bound before the handlers are attached, so binding and clearing the
			// selection do not run the selection-changed handler.
			PopulateSchdlOptions();

			m_btnSchedule.Click += new EventHandler(m_btnSchedule_Click);
			m_SchdlCheck.CheckedChanged += new EventHandler(m_SchdlCheck_CheckedChanged);
			m_SchdlSelectionBox.SelectedIndexChanged += new EventHandler(m_SchdlSelectionBox_SelectedIndexChanged);
			m_SchdlTimeUnitBox.SelectedIndexChanged += new EventHandler(m_SchdlTimeUnitBox_SelectedIndexChanged);
			m_SchdlNotifHours.ValueChanged += new EventHandler(m_SchdlNotifHours_ValueChanged);

			//concern of 2 second window that allows date less than now
			m_SchdlTimePicker1.MinDate = System.DateTime.Now;
			m_SchdlTimePicker1.Format = DateTimePickerFormat.Custom;
			m_SchdlTimePicker1.CustomFormat = "MM/dd/yyyy hh:mm tt";

			// Reset to unscheduled first; the block below switches to the scheduling tab and
			// checks the box, which now runs the CheckedChanged handler attached above.
			ScheduledMsgMode = false;

			if (m_openInScheduledMode || m_Message.DeliveryDate.HasValue)
			{
				Tabs.SelectedIndex = 1;
				m_SchdlCheck.Checked = true;
				m_SchdlTimePicker1.Focus();
			}
		}

		#endregion
	}
}	//namespace GalraNo.GaldaRel.UI
