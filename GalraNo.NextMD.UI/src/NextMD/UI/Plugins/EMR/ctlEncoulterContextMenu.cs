/*
 * A context menu that charts selected items (patient messages, appointment requests, medication
 * renewals) into patient encounters. The host sets the Current* properties and must call
 * CustomizeMenu with the selection before the menu opens. CustomizeMenu rebuilds the three fixed
 * items, enables them by selection count and, for a single item, appends entries for up to five
 * recent unlocked encounters of that item's patient. Each click handler opens a
 * ClientDatabaseConnection and a TransactionalBlock, dispatches on the object's type to
 * PatientChart or PatientChartManager, and raises MailMessageCharted for each charted message. The
 * selection stored in m_Objects is the state shared between CustomizeMenu and the handlers.
 */
using System;
using System.Windows.Forms;
using System.ComponentModel;
using System.Drawing.Design;


using GalraNo.Core.ExceptionHandling;

using GalraNo.NextMD;
using GalraNo.NextMD.Practice;
using GalraNo.NextMD.Models;
using GalraNo.NextMD.Models.ModuleSecurityPractice;
using GalraNo.NextMD.Models.UserModules.UserEMR;
using GalraNo.NextMD.Controls;
using GalraNo.NextMD.Communications;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Managers;
using GalraNo.NextMD.Email;



namespace GalraNo.NextMD.UI.Plugins.EMR
{
	/// <summary>
	/// DesignerCategory("code") makes Visual Studio open this class in the code editor instead of
	/// the component designer.
	/// </summary>
	[DesignerCategory("code")]
	internal class ctlEncoulterContextMenu : ContextMenuStrip
	{
		#region class variables

		/// <summary>
		/// Read only by LoadDfaultContextMenus when it sets Checked, so it is still false during
		/// the constructor's call.
		/// </summary>
		private bool m_isShowDefaultCheckbox;
		private bool m_isShowNewEncLocked;
		private bool m_isShowNewEncUnlocked;
		private bool m_isUpdateOriginalEnc;

		/// <summary>
		/// LoadDfaultContextMenus replaces these with new instances on every call, so they always
		/// point at the items currently in Items.
		/// </summary>
		private ToolStripMenuItem m_NewEncLocked;
		private ToolStripMenuItem m_NewEncUnlocked;
		private ToolStripMenuItem m_UpdateOriginalEnc;
		
		
		/// <summary>
		/// Created in CustomizeMenu only when the patient has at least one encounter, to divide the
		/// fixed items from the per-encounter items.
		/// </summary>
		private ToolStripSeparator m_Seperator1;

		#endregion class variables

		#region local variables

		/// <summary>
		/// Set by CustomizeMenu and read by every click handler; it is null until CustomizeMenu
		/// runs, and a click before that fails inside the handler's try and is reported through
		/// ExceptionHandler.
		/// </summary>
		NGWebObject[] m_Objects;

		/// <summary>
		/// Passed to every PatientChart call as the acting user.
		/// </summary>
		NGWebObject m_CurrentUser;

		// Encounter Objects
		string m_CurrentEnterpriseEmrId;
		/// <summary>
		/// Provider and location are used only where a new encounter is created: in
		/// AddSelectedToNewEncounter and in the fallback branch of m_UpdateOriginalEnc_Click.
		/// </summary>
		string m_CurrentEmrProviderId;
		string m_CurrentEmrLocationId;
		string m_CurrentUserId;
		
		// Need for Med Renewals
		string m_CurrentPracticeEmrId;
		

		#endregion local variables

		#region class constructors

		public ctlEncoulterContextMenu()
		{
			LoadDfaultContextMenus();
		}
		#endregion class constructors

		#region local properties

		/// <summary>
		/// Appends to Items without clearing, so callers clear first, as CustomizeMenu does. Each
		/// item is checked only when ShowDefaultCheckbox is on and the session's DefaultChartOption
		/// matches that item.
		/// </summary>
		private void LoadDfaultContextMenus()
		{
			m_NewEncLocked = new ToolStripMenuItem();
			m_NewEncLocked.Name = "mnuNewEncLocked";
			m_NewEncLocked.Text = "Add To New Encounter (Locked)";
			m_NewEncLocked.Checked = (m_isShowDefaultCheckbox && NextMDSessionGlobals.Instance.DefaultChartOption == GalraNo.GaldaRel.Practice.DefaultChartOption.AddToNewEncLocked) ? true : false;
			m_NewEncLocked.Click += new EventHandler(m_NewEncLocked_Click);
			this.Items.Add(m_NewEncLocked);

			m_NewEncUnlocked = new ToolStripMenuItem();
			m_NewEncUnlocked.Name = "mnuNewEncUnlocked";
			m_NewEncUnlocked.Text = "Add To New Encounter (Unlocked)";
			m_NewEncUnlocked.Checked = (m_isShowDefaultCheckbox && NextMDSessionGlobals.Instance.DefaultChartOption == GalraNo.GaldaRel.Practice.DefaultChartOption.AddToNewEncUnlocked) ? true : false;
			m_NewEncUnlocked.Click += new EventHandler(m_NewEncUnlocked_Click);
			this.Items.Add(m_NewEncUnlocked);

			m_UpdateOriginalEnc = new ToolStripMenuItem();
			m_UpdateOriginalEnc.Name = "mnuAddToOriginalEnc";
			m_UpdateOriginalEnc.Text = "Add to/Update Original Encounter";
			m_UpdateOriginalEnc.Checked = (m_isShowDefaultCheckbox && NextMDSessionGlobals.Instance.DefaultChartOption == GalraNo.GaldaRel.Practice.DefaultChartOption.UpdateOriginalEnc) ? true : false;
			m_UpdateOriginalEnc.Click += new EventHandler(m_UpdateOriginalEnc_Click);
			this.Items.Add(m_UpdateOriginalEnc);
		}
		/// <summary>
		/// Add the message to the original encounter. If the original is deleted or locked, add to a new encounter
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void m_UpdateOriginalEnc_Click(object sender, EventArgs e)
		{
			string encounterId = string.Empty;
			string patientId = string.Empty;
			EMRPreferenceCollection configs;
			bool isNewEncounter = true;

			try
			{
				// An empty selection does nothing; the finally block still resets the cursor.
				if (this.m_Objects.Length > 0)
				{
					this.Cursor = Cursors.WaitCursor;
					// Refresh repaints the menu so the wait cursor shows before the database work
					// blocks the UI thread.
					this.Refresh();

					// One connection and one transaction cover the whole selection; scope.Complete
					// runs only after the loop, so an exception on any item means it is never
					// reached for the batch.
					using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
					using (TransactionalBlock scope = new TransactionalBlock(cdb))
					{
						NextMDCommunication selectedMsg;
						NextMDCommunication newMsg;

						// CustomizeMenu enables this item only when selectedCount is 1, so this
						// loop normally sees a single object.
						foreach (NGWebObject ngObj in this.m_Objects)
						{
							if (ngObj is NextMDCommunication)
							{
								selectedMsg = (NextMDCommunication)ngObj;
								// The message is reloaded by id on this connection instead of
								// charting the selected instance.
								newMsg = new NextMDCommunication(cdb, selectedMsg.Id);

								// A patient-sent message names the patient in SenderID; for any
								// other sender the patient comes from the original message.
								if (newMsg.SenderType == DeliveryAddressType.Patient)
								{
									patientId = newMsg.SenderID;
								}
								else
								{
									patientId = NextMDCommunication.GetOriMsgPatientId(cdb, selectedMsg.Id);
								}

								encounterId = NextMDCommunication.GetOriginalEncounterId(cdb, newMsg.Id, patientId);

								// Preference 701 is requested with "-1"; if none comes back, the
								// exception aborts the batch and is shown by the catch below.
								configs = new EMRPreferenceCollection(cdb, new string[] { "701" }, "-1");
								if (configs.Count == 0)
								{
									throw new InvalidOperationException("Invalid configuration: EMRPatientEmailPath not found.");
								}

								// If encounter id is not empty, check the encounter status.
								if (!string.IsNullOrEmpty(encounterId))
								{
									PatientEncounterCollection encs = new PatientEncounterCollection(cdb, encounterId);

									// Add to the original encounter if it still exists and is not locked
									if (encs.Count > 0 && !encs[0].Locked)
									{
										PatientChart.AddMessage(cdb, m_CurrentUser, m_CurrentEnterpriseEmrId, patientId, encounterId, newMsg);

										isNewEncounter = false;
									}
								}
								if (isNewEncounter)
								{
									PatientChart.AddMessage(cdb, m_CurrentUser, m_CurrentEnterpriseEmrId, newMsg, m_CurrentEmrProviderId, m_CurrentEmrLocationId, false);
								}

								// Raised inside the transaction, before scope.Complete, so
								// listeners run before the batch is completed.
								NextMDEvents.MailMessageCharted.Raise(this, new MailMessageEventArgs(newMsg));
							}
							else if (ngObj is NextMDAppointmentRequest)
							{
								// Appointment requests are charted together with their responses
								// into a new locked encounter, whatever their original encounter
								// was; medication renewals and other types are passed over by this
								// handler.
								NextMDAppointmentResponseCollection responses = new NextMDAppointmentResponseCollection(cdb, ngObj.Id);
								PatientChartManager chartManager = new PatientChartManager(cdb);

								chartManager.ChartApptResponse(cdb, (ngObj as NextMDAppointmentRequest), responses, AddToChartType.NewEncounterLocked, string.Empty);
							}
						}

						scope.Complete();
					}
				}
			}
			catch( Exception ex )
			{
				ExceptionHandler.ShowGUI = true;
				ExceptionHandler.HandleException(ex);
			}
			finally
			{
				this.Cursor = Cursors.Default;
			}
		}

		/// <summary>
		/// Both new-encounter items share AddSelectedToNewEncounter and differ only in the lock
		/// flag.
		/// </summary>
		private void m_NewEncUnlocked_Click(object sender, EventArgs e)
		{
			AddSelectedToNewEncounter(false);
		}

		private void m_NewEncLocked_Click(object sender, EventArgs e)
		{
			AddSelectedToNewEncounter(true);
		}

		/// <summary>
		/// Add the option to show a new locked encounter on the menu
		/// </summary>
		[Browsable(true)]
		[DefaultValue(true)]
		public bool ShowNewEncLocked
		{
			get { return m_isShowNewEncLocked;}
			set
			{
				m_isShowNewEncLocked = value;
				m_NewEncLocked.Visible = value;
			}
		}

		/// <summary>
		/// Only stored here; it changes Checked the next time LoadDfaultContextMenus runs, which is
		/// on the next CustomizeMenu call.
		/// </summary>
		[DefaultValue(false)]
		[Browsable(true)]
		public bool ShowDefaultCheckbox
		{
			get { return m_isShowDefaultCheckbox; }
			set
			{
				m_isShowDefaultCheckbox = value;
			}
		}

		[DefaultValue(true)]
		[Browsable(true)]
		public bool ShowNewEncUnlocked
		{
			get { return m_isShowNewEncUnlocked; }
			set
			{
				m_isShowNewEncUnlocked = value;
				m_NewEncUnlocked.Visible = value;
			}
		}
		[DefaultValue(true)]
		[Browsable(true)]
		public bool ShowUpdateOriginalEnc
		{
			get { return m_isUpdateOriginalEnc; }
			set
			{
				m_isUpdateOriginalEnc = value;
				m_UpdateOriginalEnc.Visible = value;
			}
		}

		/// <summary>
		/// Used when a new encounter is created.
		/// </summary>
		public NGWebObject CurrentUser
		{
			get { return m_CurrentUser; }
			set { m_CurrentUser = value; }
		}
		/// <summary>
		/// Passed to every PatientChart call in this class.
		/// </summary>
		public string CurrentEnterpriseEmrId
		{
			get { return m_CurrentEnterpriseEmrId; }
			set { m_CurrentEnterpriseEmrId = value; }
		}
		public string CurrentEmrProviderId
		{
			get { return m_CurrentEmrProviderId; }
			set { m_CurrentEmrProviderId = value; }
		}
		public string CurrentEmrLocationId
		{
			get { return m_CurrentEmrLocationId; }
			set { m_CurrentEmrLocationId = value; }
		}
		public string CurrentUserId
		{
			get { return m_CurrentUserId; }
			set { m_CurrentUserId = value; }
		}
		
		/// <summary>
		/// Also limits the encounters listed in CustomizeMenu and is written into PracticeId of
		/// medication renewals before they are charted.
		/// </summary>
		public string CurrentPracticeEmrId
		{
			get { return m_CurrentPracticeEmrId; }
			set { m_CurrentPracticeEmrId = value; }
		}
		
		#endregion local properties

		#region local methods

		/// <summary>
		/// Add the selected communication to a new encounter.
		/// </summary>
		private void AddSelectedToNewEncounter(bool isLocked)
		{
			try
			{
				if (this.m_Objects.Length > 0)
				{
					this.Cursor = Cursors.WaitCursor;
					this.Refresh();

					
					using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
					using (TransactionalBlock scope = new TransactionalBlock(cdb))
					{
						EMRPreferenceCollection configs;

						// Every supported type goes to a new encounter with the same provider,
						// location and lock flag; objects of any other type are skipped.
						foreach (NGWebObject ngObj in this.m_Objects)
						{
							if (ngObj is NextMDCommunication)
							{
								NextMDCommunication selectedMsg;
								NextMDCommunication newMsg;

								selectedMsg = (NextMDCommunication)ngObj;
								newMsg = new NextMDCommunication(cdb, selectedMsg.Id);

								// A message with an empty ToList gets one built from the message
								// itself before it is charted.
								if( newMsg.ToList.Count == 0 )
									newMsg.ToList = new DeliveryList(cdb, newMsg );


								// Checked once per message, so a missing preference fails the
								// batch at the first message.
								configs = new EMRPreferenceCollection(cdb, new string[] { "701" }, "-1");
								if (configs.Count == 0)
								{
									throw new InvalidOperationException("Invalid configuration: EMRPatientEmailPath not found.");
								}

								PatientChart.AddMessage(cdb, m_CurrentUser, m_CurrentEnterpriseEmrId, newMsg, m_CurrentEmrProviderId, m_CurrentEmrLocationId, isLocked);
								
								NextMDEvents.MailMessageCharted.Raise(this, new MailMessageEventArgs(newMsg));
							}
							else if( ngObj is NextMDAppointmentRequest )
							{
								NextMDAppointmentRequest request = ngObj as NextMDAppointmentRequest;
								PatientChart.AddApptRequestToNewEncounter(cdb,m_CurrentUser, m_CurrentEnterpriseEmrId, request, m_CurrentEmrProviderId, m_CurrentEmrLocationId, isLocked);
							}
							else if( ngObj is GalraNo.GaldaRel.Medications.MedicationRenewalTransaction )
							{
								GalraNo.GaldaRel.Medications.MedicationRenewalTransaction transaction = ngObj as GalraNo.GaldaRel.Medications.MedicationRenewalTransaction;
								// PracticeId is overwritten with this menu's practice id before
								// charting.
								transaction.PracticeId = m_CurrentPracticeEmrId;
								PatientChart.AddMedRenewalToNewEncounter(cdb,m_CurrentUser, m_CurrentEnterpriseEmrId, transaction, m_CurrentEmrProviderId, m_CurrentEmrLocationId, isLocked);
							}
						}

						scope.Complete();
					}
				}
			}
			catch( Exception ex )
			{
				ExceptionHandler.ShowGUI = true;
				ExceptionHandler.HandleException(ex);
			}
			finally
			{
				this.Cursor = Cursors.Default;
			}
		}

		/// <summary>
		/// selectedCount, not selectedItems.Length, decides the layout. With 0, all three fixed
		/// items are disabled. With 1, all are enabled and encounter items are added from
		/// selectedItems[0]. With more than 1, only the original-encounter item is disabled.
		/// </summary>
		public void CustomizeMenu(int selectedCount, NGWebObject[] selectedItems)
		{
			this.Items.Clear();
			LoadDfaultContextMenus();

			m_Objects = selectedItems;

			if( selectedCount == 0 )
			{
				m_NewEncLocked.Enabled = false;
				m_NewEncUnlocked.Enabled = false;
				m_UpdateOriginalEnc.Enabled = false;
			}
			else if( selectedCount == 1 )
			{
				m_NewEncLocked.Enabled = true;
				m_NewEncUnlocked.Enabled = true;
				m_UpdateOriginalEnc.Enabled = true;

				// The patient id is found by object type; if it stays empty, for example with an
				// unsupported type, no encounter items are added.
				using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
				{
					string patientID = string.Empty;
					NGWebObject ngObj = m_Objects[0];
					if (ngObj is NextMDCommunication)
					{
						NextMDCommunication msg = ngObj as NextMDCommunication;
						patientID = this.FindPatientID(cdb, msg);
					}
					else if (ngObj is NextMDAppointmentRequest)
					{
						NextMDAppointmentRequest request = ngObj as NextMDAppointmentRequest;
						patientID = request.PatientId;
					}
					else if (ngObj is GalraNo.GaldaRel.Medications.MedicationRenewalTransaction)
					{
						GalraNo.GaldaRel.Medications.MedicationRenewalTransaction transaction = ngObj as GalraNo.GaldaRel.Medications.MedicationRenewalTransaction;
						patientID = transaction.PatientId;
					}

					if (!string.IsNullOrEmpty(patientID))
					{
						PatientEncounterCollection encounters = new PatientEncounterCollection(cdb, patientID, m_CurrentPracticeEmrId);
						// Newest first, so the entries listed are the most recent unlocked
						// encounters.
						encounters.SortByEncounterDate(System.ComponentModel.ListSortDirection.Descending);

						if (encounters.Count > 0)
						{
							m_Seperator1 = new ToolStripSeparator();
							this.Items.Add(m_Seperator1);
						}

						// cntr starts at 1 and rises only when an unlocked encounter is added;
						// after the fifth it is 6 and the loop breaks, so at most five are listed.
						// Locked encounters are skipped without counting.
						int cntr = 1;
						foreach (PatientEncounter encounter in encounters)
						{
							if (!encounter.Locked)
							{
								ToolStripMenuItem menuItem = new ToolStripMenuItem();
								menuItem.Name = "Enc" + encounter.Id;
								// The host application type picks the label: encounter number with
								// date, or date alone.
								if (NextMDSessionGlobals.Instance.HostApplicationType == NextMDSessionGlobals.ApplicationType.GalraNoMD_CLR21)
								{
									menuItem.Text = string.Format("Add To encounter {0} on {1}", encounter.EncounterNumber, encounter.EncounterDateTime.ToString());
								}
								else
								{
									menuItem.Text = "Add To " + encounter.EncounterDateTime.ToString();
								}
								// Tag carries the encounter to AddToExisting, which casts it back.
								menuItem.Tag = encounter;
								menuItem.Click += new EventHandler(AddToExisting);
								this.Items.Add(menuItem);

								cntr++;
							}

							if (cntr > 5)
								break;
						}
					}
				}

			}
			else if( selectedCount > 1 )
			{
				m_NewEncLocked.Enabled = true;
				m_NewEncUnlocked.Enabled = true;
				m_UpdateOriginalEnc.Enabled = false;
			}

		}

		/// <summary>
		/// Resolves the patient in order: the single patient recipient after report results are
		/// expanded, then the sender if it is a patient, then the original message's patient.
		/// Example: two patient recipients give Count 2 and fall through to the sender check.
		/// Returns empty if all three fail.
		/// </summary>
		private string FindPatientID(ClientDatabaseConnection cdb, NextMDCommunication msg)
		{
			string patientID = string.Empty;

			// Report results are expanded on the result of Clone, not on msg.ToList itself.
			DeliveryList delList = (DeliveryList)msg.ToList.Clone();
			delList.ExpandReportResults(cdb);

			using (new TransactionalBlock(cdb))
			{
				if (delList.GetByAddressType(DeliveryAddressType.Patient).Count == 1)
				{
					patientID = delList.GetByAddressType(DeliveryAddressType.Patient)[0].AddressId;
				}

				if (string.IsNullOrEmpty(patientID) && msg.SenderType == DeliveryAddressType.Patient)
				{
					patientID = msg.SenderID;
				}

				if (string.IsNullOrEmpty(patientID))
				{
					patientID = NextMDCommunication.GetOriMsgPatientId(cdb, msg.Id);
				}
			}

			return patientID;
		}

		/// <summary>
		/// Handles the per-encounter items, which CustomizeMenu adds only for a single selection,
		/// so only m_Objects[0] is charted. The sender is the clicked item, and its Tag is the
		/// target encounter.
		/// </summary>
		private void AddToExisting(object obj, EventArgs e)
		{
			try
			{
				ToolStripMenuItem mi = (ToolStripMenuItem)obj;
				PatientEncounter encounter = (PatientEncounter)mi.Tag;

				if (this.m_Objects.Length > 0)
				{
					EMRPreferenceCollection configs;
					string patientId = string.Empty;

					// Only messages need a patient id here; it is resolved on its own short-lived
					// connection before the transactional connection is opened.
					if (m_Objects[0] is NextMDCommunication)
					{
						using (ClientDatabaseConnection lookupDb = new ClientDatabaseConnection())
						{
							patientId = this.FindPatientID(lookupDb, (NextMDCommunication)m_Objects[0]);
						}
					}
					
					using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
					using (TransactionalBlock scope = new TransactionalBlock(cdb))
					{
						if (m_Objects[0] is NextMDCommunication)
						{
							NextMDCommunication selectedMsg = (NextMDCommunication)m_Objects[0];
							// The message is reloaded on the transactional connection before
							// charting.
							NextMDCommunication newMsg = new NextMDCommunication(cdb, selectedMsg.Id);

							configs = new EMRPreferenceCollection(cdb, new string[] { "701" }, "-1");
							if (configs.Count == 0)
							{
								throw new InvalidOperationException("Invalid configuration: EMRPatientEmailPath not found.");
							}

							PatientChart.AddMessage(cdb, m_CurrentUser, m_CurrentEnterpriseEmrId, patientId, encounter.Id, newMsg);
							NextMDEvents.MailMessageCharted.Raise(this, new MailMessageEventArgs(newMsg));
						}
						else if (m_Objects[0] is NextMDAppointmentRequest)
						{
							NextMDAppointmentRequest request = m_Objects[0] as NextMDAppointmentRequest;
							// Appointment requests and renewals are charted to the chosen
							// encounter without a patient id.
							PatientChart.AddApptRequest(cdb, m_CurrentUser, encounter.Id, m_CurrentEnterpriseEmrId, request );
						}
						else if (m_Objects[0] is GalraNo.GaldaRel.Medications.MedicationRenewalTransaction)
						{
							GalraNo.GaldaRel.Medications.MedicationRenewalTransaction transaction = m_Objects[0] as GalraNo.GaldaRel.Medications.MedicationRenewalTransaction;
							transaction.PracticeId = m_CurrentPracticeEmrId;
							PatientChart.AddMedRenewal(cdb, m_CurrentUser, encounter.Id, m_CurrentEnterpriseEmrId, transaction);
						}

						// Reached only when no exception was thrown. Otherwise the transaction is
						// rolled back and the catch below shows the error to the user.
						scope.Complete();
					}
				}
			}
			catch( Exception ex )
			{
				ExceptionHandler.ShowGUI = true;
				ExceptionHandler.HandleException(ex);
			}
		}

		#endregion local methods
	}
}
