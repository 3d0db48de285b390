/*
 * Backs a message compose-and-read form: sends the current message, with or without filing it to a
 * patient chart, and loads a stored message and its related people into the form. Sending first
 * copies the controls into m_Message through FormToMessage, saves any pending report recipients,
 * then calls SendAndChart with the chart mode chosen by whichever button or menu item was clicked.
 * Reading loads the message, its proxy sender, the original patient and the full recipient list,
 * caching them in form fields, then MessageToForm writes them back to the controls. The two copy
 * directions turn off the form's control-event flags so that programmatic updates do not re-enter
 * the change handlers.
 */
using System;
using System.Windows.Forms;
using Infragistics.Win;
using System.Collections.Generic;
using System.ComponentModel;
using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Contracts;
using GalraNo.Data;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.ReportEngine;

using GalraNo.GaldaRel.UI.Properties;
using GalraNo.Core.ExceptionHandling;

namespace GalraNo.GaldaRel.UI
{
	internal partial class frmCommunications : FormBase
	{
		private void m_btnSendAndCharts_Click(object sender, System.EventArgs e)
		{			
			// Maps the session's default chart option to a chart mode before sending; any option
			// not listed falls back to Deferred, the same as Communication.
			switch (Session.DefaultChartOption)
			{
				case DefaultChartOption.Provider:				//Provider Mailbox
                    m_AddToChartType = AddToChartType.ProviderMailBox;

					break;
				case DefaultChartOption.Communication:			//Communication
                    m_AddToChartType = AddToChartType.Deferred;

					break;
				case DefaultChartOption.CurrentEnc:					//Current Encounter
                    m_AddToChartType = AddToChartType.CurrentEncounter;
					break;
				default:
                    m_AddToChartType = AddToChartType.Deferred;

					break;
			}
			// check any file attachments  for patient 
			if ((m_Message.ToList.Count > 1 || FindPatientInDelList() != null) && hasFileAttachment())
			{
				// The prompt appears only when an SMTP attachment exists and the message either
				// has more than one recipient or names a person. A single report recipient with an
				// SMTP attachment sends without asking; answering No cancels the whole send.
				DialogResult dr = MessageBox.Show("You have attached documents from external sources which may contain personal information.\r\nAre you sure you want to send these documents to the patients?.",
					"Patient Document Attached",
					MessageBoxButtons.YesNo,
					MessageBoxIcon.Warning);

				if (dr == DialogResult.No) return;
			}

            Send(true);	
		}
		private bool hasFileAttachment()
		{
			// True as soon as one attachment has the SMTP type; an empty attachment list gives
			// false.
			bool b = false;
			foreach (GaldaRelCommAttachment att in m_Message.Attachments)
			{
				if (att.AttachmentType == GaldaRelCommAttachmentType.SMTP)
				{
					b = true;
					break;
				}
			}
			return b;
		}

		private void m_DonotAdd_Click(object sender, System.EventArgs e)
		{
            	// Chosen from the "Do not add to chart" item that RefreshAddToChart appends to the
            	// chart menu.
            	m_AddToChartType = AddToChartType.DoNotExport;
            Send(true);					// true is Chart Button
		}
               
		
		private void AddToExisting(object sender, System.EventArgs e)
		{
            m_AddToChartType = AddToChartType.Existing;

			// The menu item's Tag holds the PatientEncounter attached in RefreshAddToChart, so the
			// encounter id can be read back here and passed to SendAndChart through m_SelectedEnc.
			ToolStripMenuItem item = (ToolStripMenuItem) sender;
			PatientEncounter enc = (PatientEncounter) item.Tag;
			m_SelectedEnc = enc.Id;
            
            Send(true);
		}

        
        

		
		private void RefreshAddToChart()
		{
			// Rebuilds the chart menu from scratch each time, so items from an earlier recipient
			// list do not remain.
			contextMenuAddToChart.Items.Clear();
			LoadDfaultContextMenus();
			PatientEncounterCollection encColl;
			int count = 0;
			string personId = String.Empty;
			foreach(DeliveryAddress da in m_Message.ToList )
			{
				if(da.AddressType == DeliveryAddressType.Person)
				{
					count++;
					personId = da.AddressId;
				}
			}
			// Encounters are listed only when exactly one person recipient is present; with two
			// persons, or none, the menu holds just the default items and the "Do not add" item.
			if (count == 1)
			{
				if (!String.IsNullOrEmpty(personId))
				{
					using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
					{
						encColl = new PatientEncounterCollection(cdb, personId, Session.CurrentPracticeEmrId);
						// Newest first, so the capped list below shows the most recent encounters.
						encColl.SortByEncounterDate(ListSortDirection.Descending);
						if (encColl.Count > 0)
						{
							// The separator is added whenever the person has encounters, even if
							// every one of them is locked and no encounter item follows.
							m_Seperator1 = new ToolStripSeparator();
							contextMenuAddToChart.Items.Add(m_Seperator1);
						}

						//create context menu items
						int i = 1;
						foreach (PatientEncounter enc in encColl)
						{
							// Locked encounters are skipped but still read. The counter starts at
							// 1 and rises only when an item is added, so the loop stops after the
							// fifth unlocked encounter (i reaches 6).
							if (!enc.Locked)
							{
								ToolStripMenuItem menuItem = new ToolStripMenuItem();
								menuItem.Name = "Enc" + enc.Id;
								menuItem.Text = "Add To " + enc.EncounterDateTime.ToString();
								menuItem.Tag = enc;
								menuItem.Click += new EventHandler(AddToExisting);
								contextMenuAddToChart.Items.Add(menuItem);
								i++;
							}
							if (i > 5)
								break;
						}
					}
				}
			}
			// The separator and the "Do not add to chart" item are always appended last, whatever
			// the recipient list holds.
			m_Seperator2 = new ToolStripSeparator();
			contextMenuAddToChart.Items.Add(m_Seperator2);
			m_DonotAdd = new System.Windows.Forms.ToolStripMenuItem();
			m_DonotAdd.Name = "mnuNewEncUnlocked";
			m_DonotAdd.Text = "Do not add to chart";
			m_DonotAdd.Click += new System.EventHandler(m_DonotAdd_Click);
			contextMenuAddToChart.Items.Add(m_DonotAdd);
            
           
        }


		private void txtTo_TextChanged_Composing(object sender, System.EventArgs e)
		{
			// Send and Schedule stay disabled until the recipient list holds at least one address.
			CommandEnabled(CMD_SEND, (m_Message.ToList.Count > 0));
            CommandEnabled(CMD_SCHEDULE, (m_Message.ToList.Count > 0));
		}


		private void btnSend_Click(object sender, System.EventArgs e)
		{
			Send(false);
		}


		private void Send(bool addToChart)
		{
			string provEncPID = string.Empty;
			try
			{
				// Copies the controls into m_Message first, so everything saved below reflects
				// what is on screen.
				FormToMessage();
				using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
				{                    
					foreach (DeliveryAddress delivery in m_Message.ToList)
					{
						// A report recipient with no id has its report XML held only in
						// m_ReportResults. It is saved here, and the new id is written onto the
						// address so the message can refer to it; the entry is then dropped from
						// the pending map.
						if (delivery.AddressType == DeliveryAddressType.Report && string.IsNullOrEmpty(delivery.AddressId))
						{
							GaldaRelReportResults results = new GaldaRelReportResults();
							results.ReportXML = m_ReportResults[delivery];
							results.Save(cdb, Session.CurrentUser);

							delivery.AddressId = results.Id;
							m_ReportResults.Remove(delivery);
						}
						// If several person recipients exist, the last one in the list is the one
						// passed to SendAndChart.
						if (delivery.AddressType == DeliveryAddressType.Person)
							provEncPID = delivery.AddressId;                        
					}
					// Uses the chart mode and encounter id set by the click handler that started
					// this send.
					m_Message.SendAndChart(cdb, Session.CurrentUser, m_AddToChartType, provEncPID, m_SelectedEnc, true);
					saveReadReceiptPref();
                    GaldaRelEvents.MailMessageSent.Raise(this, new MailMessageEventArgs(m_Message));
                    IsDirty = false;
                    // The form closes only after the send and the event succeed; each catch below
                    // leaves it open so the user can correct the message and retry.
                    this.Close();
				}
			}
			catch (GaldaRelConfigurationException nmcex)
			{
				MessageBox.Show(nmcex.Message, Resources.GalraNo, MessageBoxButtons.OK, MessageBoxIcon.Stop);
			}
			catch (ValidationFailedException vfe)
			{
				// Validation failures are listed in a modal errors form rather than passed to the
				// general exception handler.
				using(frmValidationErrors frm = ((IGaldaRelFactory)this).CreateInstance<frmValidationErrors>())
				{
					if(frm != null)
					{
                        frm.Errors = vfe.Errors;
                        WinFormsUtility.ShowFormModal(frm);
					}
				}
			}
            catch (Exception ex)
            {
                // Forces the handler's GUI on for this one error, then restores the earlier
                // setting.
                bool opts = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
                ExceptionHandler.ShowGUI = opts;
            }
		}


		private string GetOriginalEncID(ClientDatabaseConnection cdb, string msgId)
		{
			string encId = string.Empty;
			GaldaRelCommunication nmdC = null;

			try
			{
				//get root item
				if (!string.IsNullOrEmpty(msgId))
					nmdC = new GaldaRelCommunication(cdb, msgId);
				// Follows ParentId links up to the root message of the thread.
				while (nmdC != null && !string.IsNullOrEmpty(nmdC.ParentId))
				{
					nmdC = new GaldaRelCommunication(cdb, nmdC.ParentId);
				}

				if ((nmdC != null) && (nmdC.SenderType == DeliveryAddressType.Person))
				{
					// The root's EncounterId is used as the lookup key, and only the first result
					// in the collection is considered.
					string pID = nmdC.EncounterId;
					//check if enc is locked
					PatientEncounterCollection encColl =
						new PatientEncounterCollection(cdb, pID);
					// A locked or missing encounter leaves the result empty; any exception in the
					// lookup also gives an empty string.
					if (encColl.Count > 0 && !encColl[0].Locked)
					{
						encId = encColl[0].Id;
					}
				}
			}
			catch
			{
			}
			return encId;
		}


        private bool saveReadReceiptPref()
        {
            bool updated = false;
            try
            {
                // Acts only when the "remember" box is ticked and the choice differs from the
                // session value. The session is updated before the database write, so a failed
                // write leaves the session changed and returns false.
                if (m_chkReadReceiptPref.Checked && Session.GenerateReadReceipt != m_chkReadReceipt.Checked)
                {
                    Session.GenerateReadReceipt = m_chkReadReceipt.Checked;
                    string[] sysPrefKeys = { "1720" };
                    string NGnPersonID = Session.CurrentUser.Id;
                    using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
                    {
                        EMRPreferenceCollection preferences = new EMRPreferenceCollection(cdb, sysPrefKeys, NGnPersonID);
                        // An existing stored row gets "1" or "0"; otherwise a new preference row
                        // is created from fixed arguments.
                        if (preferences.Count > 0)
                        {
                            preferences[0].Value = (m_chkReadReceipt.Checked) ? "1" : "0";
                            preferences[0].Save(cdb, Session.CurrentUser);
                        }
                        else
                        {
                            //create new
                            EMRPreference preference = new EMRPreference("1720", 
                                    "Generate Read Receipt Notification", "B", "0", "7", "3");
                            preference.Save(cdb, Session.CurrentUser);
                        }
                    }
                    updated = true;
                }
            }
            catch (Exception ex)
            {
                // Errors here are logged without a dialog; ShowGUI is left false afterwards.
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
            return updated;
        }


        private string GetEMailDirectory()
        {
            string providerMailBoxDirectory = null;
            using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
            {
                // Reads a practice-wide preference (owner "-1"); if no row exists the call throws
                // instead of returning null.
                EMRPreferenceCollection prefColl = new EMRPreferenceCollection(cdb, new string[] { "701" }, "-1");
                if (prefColl.Count == 0) throw new InvalidOperationException("Invalid configuration: EMRPatientEmailPath not found.");
                providerMailBoxDirectory = prefColl[0].Value;
            }
            return providerMailBoxDirectory;
        }

        
		/// <summary>
		/// Search for Person in DL
		/// </summary>
		/// <returns></returns>
		private string FindPatientInDelList()
		{
			// Returns the first person recipient's id, or null when none exists; Send's attachment
			// prompt relies on the null check.
			foreach (DeliveryAddress d in m_Message.ToList)
			{
				if (d.AddressType == DeliveryAddressType.Person) 
					return d.AddressId;
			}
			return null;
		}

		/// <summary>
		/// Check if there are any reports in the delivery list
		/// </summary>
		/// <returns></returns>
		private bool HasReportInDelList()
		{
			foreach (DeliveryAddress d in m_Message.ToList)
			{
				if (d.AddressType == DeliveryAddressType.Report) 
					return true;
			}
			return false;
		}



		/// <summary>
		/// Creates a new encounter for the person in the message, Adds the Provider and Location to it.
		/// </summary>
		/// <param name="cdb"></param>
		/// <returns>returns the EncId</returns>
		private string CreateNewEncounter(ClientDatabaseConnection cdb)
		{
			// Builds a new encounter for the current user, practice, provider and location,
			// stamped with the server's clock time.
			PatientEncounter enc = new PatientEncounter();


			// Throws if CurrentUserId is not a whole number.
			enc.UserId = int.Parse(Session.CurrentUserId);
			enc.EmrEnterpriseId = Session.CurrentEnterpriseEmrId;
			enc.EmrPracticeId = Session.CurrentPracticeEmrId;
			enc.EncounterDateTime = ServerDateTime.ServerNow;
			enc.Locked = true;

			foreach (DeliveryAddress d in m_Message.ToList)
			{
				// If the list names several persons, the last one becomes the encounter's patient.
				if (d.AddressType == DeliveryAddressType.Person) 
					enc.PersonId = d.AddressId;
			}

			enc.EmrProviderId = Session.CurrentEmrProviderId;
			enc.EmrLocationId = Session.CurrentEmrLocationId;
			enc.Save(cdb, Session.CurrentUser);

			return enc.Id;
		}


		/// <summary>
		/// Moves data from the form to the comm object for saving
		/// This is called at various stages.
		/// </summary>
		private void FormToMessage()
		{
			// Priority events are turned off while fields are copied, and the earlier setting is
			// restored in the finally block even when a conversion throws.
			bool priorityEnabled = this.PriorityEventsEnabled;
			this.PriorityEventsEnabled = false;
			try
			{
				m_Message.Body = m_richTextEditor.Text;
				m_Message.HighPriority = m_rbHighPriority.Checked;
				m_Message.NXPraciceID = Session.CurrentPractice.Id;
				m_Message.PracticeID = Session.CurrentPractice.PracticeId;
                m_Message.ReadReceiptRequested = m_chkReadReceipt.Checked;
				m_Message.SenderID = Session.CurrentUserId;
				m_Message.SenderName = Session.CurrentUser.Name;
				m_Message.Subject  = m_txtSubject.Text;
                // When the box is unticked, the message's existing notification fields are left
                // unchanged.
                if (chkUnreadNotif.Checked == true)
                {
                    m_Message.UnreadNotificationRequested = true;
                    // Throws if IntervalHours is not a whole number; the exception leaves
                    // FormToMessage and is handled by the catch blocks in Send.
                    m_Message.UnreadNotificationInterval = Convert.ToInt32(IntervalHours);
                    SetUserPrefs("GaldaRelCommMsg_notif_interval", IntervalHours);

                }
                // The picker holds local time; the stored delivery date is UTC. Leaving schedule
                // mode clears it to null.
                if (ScheduledMsgMode)
                    m_Message.DeliveryDate = m_SchdlTimePicker1.Value.ToUniversalTime();
                else
                    m_Message.DeliveryDate = null;
                    
                // Once NoReplyFlag is true it stays true; the checkbox can only turn it on.
                if (m_Message.NoReplyFlag != true)
                    m_Message.NoReplyFlag = chk_NoReply.Checked;


			}
			finally 
			{
				this.PriorityEventsEnabled = priorityEnabled;
			}
		}


		public void ReadMessage(GaldaRelCommunication message)
		{
			m_Message = message;
			// The message id becomes the form's active station id.
			this.ActiveStationID = message.Id;

			using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
			{
                // FetchProxy returns early if a proxy was already cached, as happens when the
                // string overload has loaded it.
                FetchProxy(cdb, message);

				//tel the message that we have read it.
				m_Message.NotifyOpened(cdb, Session.CurrentUser, DeliveryAddressType.User);
			}
            // The opened notice goes in as the User address type; the read event is raised after
            // the connection is closed.
            GaldaRelEvents.MailMessageRead.Raise(this, new MailMessageEventArgs(m_Message));
			// check if message has date time
            if (m_Message.SentWhen.HasValue) SetMode(Modes.Reading);
            else SetMode(Modes.Composing);
		}

        /// <summary>
        /// Event Handler for DefaultResponseUserControl's OnRenderMessageText.
        /// This method used to insert(in case no text is selected) the response message into Message Body.
        /// </summary>
        /// <param name="response"></param>
        private void contextMenuDefaultResponses1_OnRenderMessageText(string response)
        {
            // A selection is cut first, so the response replaces it. For "Hello world" with
            // "world" selected (start 6, length 5), the cut leaves "Hello " and the response is
            // inserted at 6.
            if (m_txtBody.SelectionLength > 0)
            {   
                m_txtBody.Cut();
            }

            m_txtBody.Text = m_txtBody.Text.Insert(m_txtBody.SelectionStart, response);
        }

		public void ReadMessage(string messageId)
		{
			GaldaRelCommunication commMsg;
			using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
			{
				// Loads the message and its related people on one connection; the
				// FetchAllRecipients step needs the patient that FetchOriMsgPatient caches.
				commMsg = new GaldaRelCommunication(cdb, messageId);
                FetchProxy(cdb,commMsg);
                FetchOriMsgPatient(cdb, commMsg);
                FetchAllRecipients(cdb, commMsg);
			}
			ReadMessage(commMsg);
		}

        private void FetchProxy(ClientDatabaseConnection cdb, GaldaRelCommunication obj)
        {            
            // The proxy is cached once per form; later calls keep the first result.
            if (m_ProxyPerson != null) return;

            if (string.IsNullOrEmpty(obj.ProxyId)) return;

            // No proxy is shown when the proxy is the sender itself, compared after both ids pass
            // through ReplaceGuidChars.
            if (UtilityFunctions.ReplaceGuidChars(obj.ProxyId) == UtilityFunctions.ReplaceGuidChars(obj.SenderID)) return;


            NGWebPersonCollection nPC = new NGWebPersonCollection(cdb, obj.ProxyId, false);
            if(nPC.Count > 0)
            {
                m_ProxyPerson = nPC[0];
            }
        }

        private void FetchOriMsgPatient(ClientDatabaseConnection cdb, GaldaRelCommunication obj)
        {
            string patientId = string.Empty;
            // Cached once, like the proxy; the patient id comes from the message id.
            if (m_OriMsgPatient != null) return;

            patientId = GaldaRelCommunication.GetOriMsgPatientId(cdb, obj.Id);
            if (string.IsNullOrEmpty(patientId)) return;

            GaldaRelPatientCollection nPC = new GaldaRelPatientCollection(cdb, patientId);
            if (nPC.Count > 0)
            {
                m_OriMsgPatient = nPC[0];
            }
        }

        private void FetchAllRecipients(ClientDatabaseConnection cdb, GaldaRelCommunication obj)
        {
            bool add = true;
            // Always rebuilds the recipient list for this message, replacing any earlier one.
            m_AllRecipients = new DeliveryList(cdb, obj);          
            // The original patient is added only when the list is non-empty and the patient's id
            // is not already in it, compared without regard to case.
            if (m_AllRecipients.Count > 0 && m_OriMsgPatient != null)
            {
                foreach (DeliveryAddress address in m_AllRecipients)
                {
                    if (String.Compare(address.AddressId, m_OriMsgPatient.Id, StringComparison.InvariantCultureIgnoreCase) == 0)
                    {
                        add = false;
                        break;
                    }
                }

                if (add)
                {
                    DeliveryAddress da = new DeliveryAddress();
                    da.AddressId = m_OriMsgPatient.Id;
                    da.CommunicationsId = obj.Id;
                    da.AddressType = DeliveryAddressType.Person;
                    // The display name is first and last name separated by a space.
                    da.Name = string.Format("{0} {1}", m_OriMsgPatient.FirstName, m_OriMsgPatient.LastName);
                
                    m_AllRecipients.Add(da);
                }
            }
        }
        
        /// <summary>
        /// FetchActiveGaldaRelPatient - to fetch the GaldaRel patient object
        /// </summary>
        public void FetchActiveGaldaRelPatient()
        {
            try
            {
                using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
                {
                    // No active person clears the cached patient.
                    string personId = GetActivePersonId(cdb, Session);
                    if (string.IsNullOrEmpty(personId))
                    {
                        m_SelectedActiveGaldaRelPatient = null;
                        return;
                    }
                    // The same person id, compared without regard to case, keeps the cached object
                    // and skips the lookups.
                    if (m_SelectedActiveGaldaRelPatient != null &&
                            string.Compare(personId, m_SelectedActiveGaldaRelPatient.Id, true) == 0)
                    {
                            //do not fetch 
                            return;
                    }
                    // A person who is not enrolled for the current practice, or for whom no record
                    // is found, gives null.
                    if (NGWebPersonCollection.IsActiveGaldaRelEnrolled(cdb, personId, Session.CurrentPractice.Id))
                    {
                        NGWebPersonCollection npc = new NGWebPersonCollection(cdb, personId, false);
                        if (npc.Count > 0)
                            m_SelectedActiveGaldaRelPatient = npc[0];
                        else
                            m_SelectedActiveGaldaRelPatient = null;
                    }
                    else
                    {
                        m_SelectedActiveGaldaRelPatient = null;
                    }
                }
            }
            catch (Exception ex)
            {
                // Any error is logged without a dialog and clears the cached patient.
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
                m_SelectedActiveGaldaRelPatient = null;
            }
        }


		private void MessageToForm(bool updateMessageBody)
		{
			// Shorthand that always renders the recipient list.
			MessageToForm(true, updateMessageBody);
		}


		private void MessageToForm(bool renderToList, bool updateMessageBody)
		{
			// Turns off the event flags so setting the controls below does not re-enter their
			// change handlers. Priority and recipient flags are restored to their earlier values;
			// the read-receipt and no-reply flags are set to true afterwards whatever they were.
			bool priorityEnabled = this.PriorityEventsEnabled;
			bool toList = this.ToListEventsEnabled;
			this.PriorityEventsEnabled = false;
			this.ToListEventsEnabled = false;
            this.ReadReceiptEventsEnabled = false;
            this.NoReplyEventsEnabled = false;
            
			try
			{
                m_chkReadReceipt.Checked = m_Message.ReadReceiptRequested;
                m_mnuReadReceipt.Checked = m_chkReadReceipt.Checked;
                chk_NoReply.Checked = m_Message.NoReplyFlag;

				// Normal is checked first, then high takes the message's flag.
				m_rbNormalPriority.Checked = true;
				m_rbHighPriority.Checked = m_Message.HighPriority;

                m_btnPriority.Checked = m_Message.HighPriority;

                if (!string.IsNullOrEmpty(m_Message.Body))
                {
					if (updateMessageBody)
						m_richTextEditor.Text = m_Message.HttpDecodedMessageBody();
				}

                if (!string.IsNullOrEmpty(m_Message.SenderName))
                {
                    m_txtFrom.Text = m_Message.SenderName;
                }
                
				m_txtSubject.Text = m_Message.HttpDecodedSubject();

				if (m_Message.SentWhen != null)
				{

					// Sent and received times are converted to local time for display; a missing
					// time shows the "unknown" text.
					m_lblSent.Text = UtilityFunctions.GetLocalDateTime(m_Message.SentWhen).ToString();
				}
				else
				{
					m_lblSent.Text = Resources.frmCommunications_Unkown;
				}

				if (m_Message.ReceivedWhen != null)
				{
					m_lblReceived.Text = UtilityFunctions.GetLocalDateTime(m_Message.ReceivedWhen).ToString();
				}
				else
				{
					m_lblReceived.Text = Resources.frmCommunications_Unkown;
				}

				m_btnMarkAsCompleted.Checked = m_Message.Completed;
				m_mnuMarkAsCompleted.Checked = m_Message.Completed;

                // The proxy label adds the original patient's name only when forwarding a message
                // whose sender is not a person; without a proxy it shows just that patient phrase
                // or stays empty.
                if (m_ProxyPerson != null)
                {
                    m_lblProxyName.Text = "Sent By : " + m_ProxyPerson.FullName;
                    if (m_OriMsgPatient != null && m_Message.SenderType != DeliveryAddressType.Person
                        && m_IsForwarding)
                    {
                        m_lblProxyName.Text += string.Format(" for patient {0} {1}", m_OriMsgPatient.FirstName, m_OriMsgPatient.LastName);
                    }
                }
                else
                {
                    m_lblProxyName.Text = string.Empty;
                    if (m_OriMsgPatient != null && m_Message.SenderType != DeliveryAddressType.Person
                        && m_IsForwarding)
                    {
                        m_lblProxyName.Text += string.Format(" For patient {0} {1}", m_OriMsgPatient.FirstName, m_OriMsgPatient.LastName);
                    }
                }

				if (renderToList)
				{
					m_ctlToList.Items.Clear();
					foreach(DeliveryAddress da in m_Message.ToList)
					{
						// A PROVENCTS address replaces everything listed before it and ends the
						// loop. For [Person A, PROVENCTS P, Person B] only P is shown.
						if (da.AddressType == DeliveryAddressType.PROVENCTS)
						{
							m_ctlToList.Items.Clear();
							m_ctlToList.Items.Add(da);
							break;
						}
						else
						{
							m_ctlToList.Items.Add(da);
						}
					}
				}
				else
				{
					m_ctlToList.Items.Clear();
					foreach(DeliveryAddress da in m_Message.ToList)
					{
						m_ctlToList.Items.Add(da);
					}
                }

                m_grdAttachments.Rows.Clear();
				foreach (GaldaRelCommAttachment attachment in m_Message.Attachments)
				{
					// Deleted attachments are skipped, but the grid is still enabled if the
					// message holds any attachment, deleted or not.
					if (!attachment.IsDeleted)
					{
						DataGridViewRow row = m_grdAttachments.Rows[m_grdAttachments.Rows.Add()];
						row.Tag = attachment;
						row.Cells[m_colType.Index].Value = GetAttachmentTypeName(attachment);
						row.Cells[m_colName.Index].Value = attachment.AttachmentName;
					}
				}
				m_grdAttachments.Enabled = (m_Message.Attachments.Count > 0);

                IntervalHours = m_Message.UnreadNotificationInterval.ToString();
                chkUnreadNotif.Checked = m_Message.UnreadNotificationRequested;

                // An interval of 0 falls back to the user's last saved interval, or "48" if none
                // was saved.
                if (m_Message.UnreadNotificationInterval == 0)
                {
                    string lastIntervalValue = GetUserPrefs("GaldaRelCommMsg_notif_interval");
                    if (string.IsNullOrEmpty(lastIntervalValue))
                        lastIntervalValue = "48";
                    IntervalHours = lastIntervalValue;

                }
                else
                    IntervalHours = m_Message.UnreadNotificationInterval.ToString();


                m_txtNotifyHours.ReadOnly = !chkUnreadNotif.Checked;

                // Once sent, all schedule controls are disabled and hidden; a scheduled delivery
                // date is shown as read-only text in local time.
                if (m_Message.SentWhen != null)
                {
                    m_SchdlCheck.Enabled = false;
                    m_ScheduleBox.Enabled = false;
                    m_SchdlSelectionBox.Enabled = false;
                    m_SchdlTimeUnitBox.Enabled = false;
                    m_SchdlNotifHours.Enabled = false;
                    m_SchdlTimePicker1.Enabled = false;

                    m_ScheduleBox.Visible = false;
                    m_SchdlCheck.Visible = false;
                    if (m_Message.DeliveryDate != null)
                    {
                        m_SchdlMessage.Text = "The message was scheduled to be delivered not before " + m_Message.DeliveryDate.Value.ToLocalTime().ToString();
                        m_SchdlMessage.Visible = true;
                    }
                }
                else
                {
                    // An unsent scheduled message puts its delivery date back into the picker in
                    // local time and switches schedule mode on.
                    if (m_Message.IsScheduledMessage)
                    {
                        if (m_Message.DeliveryDate != null)
                            m_SchdlTimePicker1.Value = m_Message.DeliveryDate.Value.ToLocalTime();
                        ScheduledMsgMode = true;
                    }
                }

                setupOnlinProfile();
            }
			finally
			{
				this.ToListEventsEnabled = toList;
				this.PriorityEventsEnabled = priorityEnabled;
                this.ReadReceiptEventsEnabled = true;
                this.NoReplyEventsEnabled = true;
			}

		}

        /// <summary>
        /// set up onlinde profile control for multiple user for edit
        /// </summary>
        private void setupOnlinProfile(){
            //NSI-396-- Added to avoid re-setting From Section context.
            if (m_Message.SenderType == DeliveryAddressType.Person)
                return;

            // The profile menu is built from the form's current practice and user.
            GaldaRelSessionGlobals globalSession = new GaldaRelSessionGlobals();
            globalSession.CurrentPractice = this.m_Session.CurrentPractice;
            globalSession.CurrentUser = this.m_Session.CurrentUser;

            ocxOnlineProfileContextMenu OnlineProfileMenu = new ocxOnlineProfileContextMenu(OnlineProfileContextType.Message, globalSession);
            // The selectable From button replaces the label only when the menu offers more than
            // one profile; otherwise the plain label is shown.
            if (OnlineProfileMenu.MenuItemCount > 1)
            {
                btn_From.Visible = true;
                m_lblFrom.Visible = false;
                OnlineProfileMenu.ExtendContextMenu += new ExtendToolStripMenuEventHandler(onlineProfile_ExtendContextMenu);
                btn_From.ContextMenuStrip = OnlineProfileMenu;
                this.btn_From.Click += new System.EventHandler(this.btn_From_Click);
                // A stored profile id that matches a menu item sets the From text; otherwise the
                // id and name are cleared, and in reply mode the From text takes the menu's
                // default item.
                if (OnlineProfileMenu.getOnlineProfile(m_Message.OnlineProfileId) != null)
                {
                    m_txtFrom.Text = OnlineProfileMenu.getOnlineProfile(m_Message.OnlineProfileId).Text;
                }
                else
                {
                    if (m_Mode == Modes.Replying)
                        m_txtFrom.Text = OnlineProfileMenu.defaultItem.Text;
                    //clean the cached value
                    m_Message.OnlineProfileId = string.Empty;
                    m_Message.OnlineProfileName = string.Empty;
                }
            }
            else
            {
                btn_From.Visible = false;
                m_lblFrom.Visible = true;
            }
        
        
        }
	}
}
