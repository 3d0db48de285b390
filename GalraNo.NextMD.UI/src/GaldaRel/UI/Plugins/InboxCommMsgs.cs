/*
 * Shows the current practice's inbox messages in a grid, filtered by three checkable "Include"
 * menu options whose state is stored in the user's preferences. Refetch is the one reload path:
 * loading, activation, auto refresh, deletions, read and content-change events, the refresh item
 * and filter changes all end there, and it queries the database, removes filtered-out items and
 * swaps the grid's data under a lock. When the grid builds its context menu, the designer-built
 * extension items are moved into it once, then enabled by selection count, host application and
 * restricted status. Actions on selected messages reload each one by id, and restricted items are
 * diverted to an offer to forward.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Web;

using GalraNo.Core.ExceptionHandling;

using GalraNo.GaldaRel.Auditing;
using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Practice;

using GalraNo.GaldaRel.UI.Plugins.EMR;
using GalraNo.Util;


namespace GalraNo.GaldaRel.UI.Plugins
{
	/// <summary>
	/// Summary description for InboxCommMsgs.
	/// </summary>
	internal partial class InboxCommMsgs : InboxPluginBase
	{
		#region Methods

        /// <summary>
        /// Wires the grid's events and the global contents-changed event here, while the
        /// read-message subscription waits for Activate. ShowItemsEventsEnabled is switched on
        /// last, so the CheckedChanged handlers are attached only after InitializeComponent has set
        /// the designer defaults (all three filters checked). Those defaults therefore never
        /// trigger a save and reload. Because m_ShowItemsEventsEnabled starts false, the setter
        /// sees a change and subscribes.
        /// </summary>
        public InboxCommMsgs()
		{
			try 
			{
				// This call is required by the Windows.Forms Designer.
				InitializeComponent();

				m_AutoRefreshEnabled = true;
				// Refetch holds this lock while it reads and replaces the grid's data, so two
				// reloads never swap the collection at the same time.
				m_RefreshLock = new object();

				m_ocxMsgs.ItemDoubleClick += new CommMsgsGridItemsEventHandler(m_ocxMsgs_ItemDoubleClick);
				m_ocxMsgs.AfterItemsDeleted += new EventHandler(m_ocxMsgs_AfterItemsDeleted);
				m_ocxMsgs.ComposeNew += new EventHandler(m_ocxMsgs_ComposeNew);
				m_ocxMsgs.OnDataRefresh += new GalraNo.NextMD.UI.Plugins.InboxPluginBaseRefreshEvent(m_ocxMsgs_OnDataRefresh);
				m_ocxMsgs.Reply += new CommMsgsGridItemsEventHandler(m_ocxMsgs_Reply);				
				m_ocxMsgs.ComposeNewWithPatient += new EventHandler(m_ocxMsgs_ComposeNewWithPatient);

				// Any mail message content change raised through GaldaRelEvents reloads the grid
				// through MailMessageContentsChanged, whether or not the plugin is active.
				GaldaRelEvents.MailMessageContentsChanged.Subscribe(this.MailMessageContentsChanged);
				
				m_FirstActivation = true;
				this.ShowItemsEventsEnabled = true;                
			} 
			catch (Exception ex) 
			{
				// Construction errors are handled without a dialog; ShowGUI is set on the
				// ExceptionHandler type and is left false after this call.
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		/// <summary>
		/// In design mode the value is dropped, so the designer never stores or uses services. For
		/// each non-null value whose host is EPM, the new-encounter choices of the add-to-chart
		/// drop-down, the "Add to Chart, New Encounter" item and "Send Task To" are hidden. A later
		/// non-EPM value does not show them again.
		/// </summary>
		public override GaldaRelServices GaldaRelServices
		{
			get
			{
				return base.GaldaRelServices;
			}
			set
			{
                if (this.DesignMode)
                {
                    return;
                }

				base.GaldaRelServices = value;

				
					if (value != null)
					{                         
                        if (value.HostApplication == GaldaRelServices.HostApplicationType.EPM)
                        {
                            // EPM workflow is to create encounter and send the message from detail page 
                            // so disable the charting option which will cause change page back to detail 
                            // page and no any activities
                            m_mnuAddToChart.ShowNewEncLocked = false;
                            m_mnuAddToChart.ShowNewEncUnlocked = false;
                            this.m_mnuAddToNewEncounter.Visible = false;
                            this.m_mnuSendTaskTo.Visible = false;
                        }
					}				
			}
		}

		//Events
		public event InboxPluginBaseRefreshEvent OnDataRefresh;
		/// <summary>
		/// Relays the grid's refresh notification to this plugin's own OnDataRefresh subscribers;
		/// with no subscribers it does nothing.
		/// </summary>
		private void m_ocxMsgs_OnDataRefresh() 
		{
			try 
			{
				if (this.OnDataRefresh != null)
					this.OnDataRefresh();
			} 
			catch (Exception ex) 
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		/// <summary>
		/// The base OnLoad runs before the design-mode check. If GaldaRelServices has not been
		/// assigned yet, Refetch disables the grid instead of querying.
		/// </summary>
		protected override void OnLoad(EventArgs e)
		{
			try 
			{
				base.OnLoad(e);

                if (this.DesignMode)
                {
                    return;
                }				

				Refetch();			
			} 
			catch (Exception ex) 
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		/// <summary>
		/// Order matters here. The grid gets the services before any reload, and MailMessageRead is
		/// subscribed here and removed in Deactivate, so read events only reload an active plugin.
		/// On the first activation the saved filter preferences are applied before Refetch, so the
		/// first query already uses them. Grid column settings are recalled after the reload, and
		/// the flag is then cleared so later activations skip both steps.
		/// </summary>
		public override void Activate()
		{
			try 
			{
				base.Activate();

				if (this.DesignMode)
                {
                    return;
                }
				
				this.m_ocxMsgs.ServiceProvider = this.GaldaRelServices;
				GaldaRelEvents.MailMessageRead.Subscribe(this.MessageRead);

				if (m_FirstActivation)
					LoadSettings();

				Refetch();

				if (this.m_FirstActivation)
				{
					int userId;
					// Session.CurrentUserId is a string. A value such as "42" recalls settings
					// stored for 42, while anything that does not parse as an int uses -1.
					// Deactivate and OnHandleDestroyed save under the same key.
					if (int.TryParse(Session.CurrentUserId, out userId))
					{
						m_ocxMsgs.RecallGridSettings(userId);
					}
					else
					{
						m_ocxMsgs.RecallGridSettings(-1);
					}
					m_FirstActivation = false;
				}
			} 
			catch (Exception ex) 
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		/// <summary>
		/// After the grid removes items, the list is reloaded so it matches the database.
		/// </summary>
		private void m_ocxMsgs_AfterItemsDeleted(object sender, EventArgs e)
		{
			try {
                if (this.DesignMode)
                {
                    return;
                }

				this.Refetch();

			} 
			catch (Exception ex) 
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		private void m_ocxMsgs_ComposeNew(object sender, EventArgs e)
		{
			try 
			{
				if (this.DesignMode)
				{
					return;
				}

				// Starts a blank message through the services; there is no selection involved.
				this.GaldaRelServices.NewMailMessage();
			} 
			catch (Exception ex) 
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		/// <summary>
		/// If RestrictedItemsFound returns true for the items, no reply is sent. ForwardMessage
		/// runs only when ForwardRestrictedItem returns true, and it works on the grid's current
		/// selection. Otherwise each item is passed to ReplyMessage in turn.
		/// </summary>
		private void m_ocxMsgs_Reply(object sender, CommMsgsGridItemsEventArgs e)
		{
			
			// The previous flag is captured and restored in finally rather than set to true. A
			// nested handler that finds it already false therefore leaves it false for the outer
			// one.
			bool autoRefreshEnabledOld = m_AutoRefreshEnabled;

            if (this.DesignMode)
            {
                return;
            }

            if (RestrictedItemsFound(e.Items, false))
            {
                if (ForwardRestrictedItem())
                {
                    ForwardMessage();
                }
                return;
            }

            try
			{
				// Auto refresh is suspended while replies are composed, so OnAutoRefresh does not
				// replace the grid's data during the reply.
				m_AutoRefreshEnabled = false;

				foreach(GaldaRelCommunication item in e.Items)
				{
					GaldaRelServices.ReplyMessage(item);
				}
			} 
			catch (Exception ex) 
			{

				// A failed reply is shown in a dialog, and the caller's ShowGUI setting is put
				// back afterwards.
				bool oldDisplayValue = ExceptionHandler.ShowGUI;
				ExceptionHandler.ShowGUI = true;
				ExceptionHandler.HandleException(ex);
				ExceptionHandler.ShowGUI = oldDisplayValue;

			}

			finally 
			{
				m_AutoRefreshEnabled = autoRefreshEnabledOld;
			}
		}

		private void m_ocxMsgs_ComposeNewWithPatient(object sender, EventArgs e)
		{
			try 
			{
		
				if (this.DesignMode)
				{
					return;
				}

				GaldaRelServices.SendMessageWithCurrentPatient();

			} 
			catch (Exception ex) 
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		/// <summary>
		/// Grid layout is saved when the window handle goes away, but only once services have been
		/// assigned. The design-mode return skips the base call as well.
		/// </summary>
		protected override void OnHandleDestroyed(EventArgs e) 
		{
			try {

                if (this.DesignMode)
                {
                    return;
                }

				if ( this.GaldaRelServices != null )
				{
					int userId;
					if (int.TryParse(Session.CurrentUserId, out userId))
					{
						m_ocxMsgs.SaveGridSettings(userId);
					}
					else
					{
						m_ocxMsgs.SaveGridSettings(-1);
					}
				}

				base.OnHandleDestroyed(e);
			} 
			catch (Exception ex) 
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}


		/// <summary>
		/// Stops listening for read events before the base deactivation, then saves the grid
		/// settings with the same -1 fallback for a non-numeric user id.
		/// </summary>
		public override void Deactivate()
		{
			try {


                if (this.DesignMode)
                {
                    return;
                }

				GaldaRelEvents.MailMessageRead.Unsubscribe(this.MessageRead);
				base.Deactivate();

				int userId;
				if (int.TryParse(Session.CurrentUserId, out userId))
				{
					m_ocxMsgs.SaveGridSettings(userId);
				}
				else
				{
					m_ocxMsgs.SaveGridSettings(-1);
				}
			} 
			catch (Exception ex) 
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		/// <summary>
		/// The base handler always runs. Reloading is skipped while m_AutoRefreshEnabled is false,
		/// that is while a reply or double-click is being handled.
		/// </summary>
		public override void OnAutoRefresh()
		{
			try 
			{
				base.OnAutoRefresh();

                if (this.DesignMode)
                {
                    return;
                }

                if (m_AutoRefreshEnabled)
                    this.Refetch();
			} 
			catch (Exception ex) 
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		protected override void OnEnabledChanged(EventArgs e)
		{
			try {
				// Call the base OnEnabledChanged event handler.
				base.OnEnabledChanged(e);

                if (this.DesignMode)
                {
                    return;
                }

			} 
			catch (Exception ex) 
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		/// <summary>
		/// Uses the same restricted-item diversion as a reply. Otherwise each double-clicked item
		/// is opened through ReadMailMessage by id, with auto refresh suspended and restored in
		/// finally.
		/// </summary>
		private void m_ocxMsgs_ItemDoubleClick(object sender, CommMsgsGridItemsEventArgs e)
		{
			bool autoRefreshEnabledOld = m_AutoRefreshEnabled;

            if (this.DesignMode)
            {
                return;
            }
            if (RestrictedItemsFound(e.Items, false))
            {
                if (ForwardRestrictedItem())
                {
                    ForwardMessage();
                }
                return;
            }

			try
			{
				m_AutoRefreshEnabled = false;

				foreach(GaldaRelCommunication item in e.Items)
				{
					GaldaRelServices.ReadMailMessage(item.Id);
				}
			} 
			catch (Exception ex) 
			{

				bool oldDisplayValue = ExceptionHandler.ShowGUI;
				ExceptionHandler.ShowGUI = true;
				ExceptionHandler.HandleException(ex);
				ExceptionHandler.ShowGUI = oldDisplayValue;

			}

			finally 
			{
				m_AutoRefreshEnabled = autoRefreshEnabledOld;
			}
		}

		/// <summary>
		/// Without services the grid is disabled and its data left as it was. With services,
		/// lightweight items for the practice and user are queried with the three filter flags, and
		/// the filters are then applied again locally. A read item is removed only if it has no
		/// reply date. A read and replied item therefore survives the read filter and is governed
		/// by the replied filter: with "Include Read Items" off and "Include Replied-To Items" on,
		/// it stays.
		/// </summary>
		private void Refetch()
		{            
			bool hadSelected;
			GaldaRelCommunicationsCollection oldData;
			GaldaRelCommunicationsCollection data;

			try
			{
	            if (this.DesignMode)
	            {
	                return;
	            }

				lock (m_RefreshLock)
				{
					hadSelected = m_ocxMsgs.SelectionCount == 0;
					if(this.GaldaRelServices == null)
					{
						m_ocxMsgs.Enabled = false;
					} 
					else 
					{
						m_ocxMsgs.Enabled = true;
						// The connection is only used for the query; it is closed before the
						// filtering and the data swap.
						using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
						{
							data = GaldaRelCommunicationsCollection.GetEmrPracticeItemsLightWeight(cdb, Session.CurrentPracticeEmrId, Session.CurrentUserId, m_mnuShowReadItems.Checked, m_mnuShowRepliedToItems.Checked, m_mnuShowCompletedItems.Checked);
						}

						if (!m_mnuShowReadItems.Checked)
						{
							// The index advances only when nothing was removed, because RemoveAt
							// shifts the next item into the current slot. For [A read, B read, C
							// unread], A is removed and B moves to 0 and is checked next. B is
							// removed too, leaving C at 0, which is kept.
							for (int index = 0; index < data.Count; )
							{
								if (data[index].HasBeenRead && !data[index].RepliedWhen.HasValue)
								{
									data.RemoveAt(index);
								}
								else
								{
									index++;
								}
							}
						}

						if (!m_mnuShowRepliedToItems.Checked)
						{
							for (int i = 0; i < data.Count; )
							{
								if (data[i].RepliedWhen.HasValue)
									data.RemoveAt(i);
								else
									i++;
							}
						}

						if (!m_mnuShowCompletedItems.Checked)
						{
							for (int i = 0; i < data.Count; )
							{
								if(data[i].Completed)
									data.RemoveAt(i);
								else
									i++;
							}
						}

						// The grid is pointed at the new collection before the old one is
						// disposed, so the grid is never left holding the disposed collection.
						oldData = m_ocxMsgs.Data;
						m_ocxMsgs.Data = data;
						oldData.Dispose();
						// When the selection count was zero before the reload, the grid's
						// selection is cleared after the swap.
						if (hadSelected)
						{
							m_ocxMsgs.ClearSelection();
						}
					}
				}
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		/// <summary>
		/// Raised by GaldaRelEvents.MailMessageRead only between Activate and Deactivate; it
		/// reloads so read state and fonts are current.
		/// </summary>
		private void MessageRead(object sender, MailMessageEventArgs e)
		{
			try 
			{

                if (this.DesignMode)
                {
                    return;
                }

				this.Refetch();

			} 
			catch (Exception ex) 
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		public override void Delete()
		{
			try
			{
				// The grid deletes its selected items; when it raises AfterItemsDeleted, the
				// handler above reloads.
				m_ocxMsgs.DeleteSelectedItems();
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		public override void CreateTaskItem()
		{
			try
			{
				// The plugin-level task command takes the same path as the "Send Task To ..." menu
				// item.
				this.SendSelectedTask();

			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		public override void AddToChart()
		{
			try
			{
				// The plugin-level add-to-chart command always charts into a new encounter, as the
				// matching menu item does.
				this.AddSelectedToNewEncounter();
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		/// <summary>
		/// Only the first selected item is used, reloaded by id. A patient sender opens that
		/// sender's chart; otherwise the original message's patient id is used, and with neither
		/// nothing happens. Unlike m_mnuGoToChart_Click, recipients are not examined.
		/// </summary>
		public override void GoToChart()
		{
			try
			{
				string patientId = null;
				if(m_ocxMsgs.SelectedItems.Count > 0)
				{
                    if (RestrictedItemsFound(m_ocxMsgs.SelectedItems, true))
                    {
                        return;
                    }
                    GaldaRelCommunication item = null;
                    using (ClientDatabaseConnection db = new ClientDatabaseConnection())
                    {
                        item = new GaldaRelCommunication(db, m_ocxMsgs.SelectedItems[0].Id);
                        patientId = GaldaRelCommunication.GetOriMsgPatientId(db, m_ocxMsgs.SelectedItems[0].Id);
                    }
                    if (item.SenderType == DeliveryAddressType.Patient)
                    {
                        this.GaldaRelServices.FireGoToPatientChart(item.SenderID);
                    }
                    else if (!String.IsNullOrEmpty(patientId))
                    {
                        this.GaldaRelServices.FireGoToPatientChart(patientId);
                    }
				}
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		public override void Open()
		{
			try
			{
                // A restricted selection leads only to the forward offer. Otherwise the grid's own
                // open handler is called directly with this control as sender.
                if (RestrictedItemsFound(m_ocxMsgs.SelectedItems, false))
                {
                    if (ForwardRestrictedItem())
                    {
                        ForwardMessage();
                    }
                    return;
                }

				this.m_ocxMsgs.m_mnuOpen_Click(this, null);
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		/// <summary>
		/// Runs each time the grid builds its context menu. Session context is copied into the
		/// add-to-chart drop-down first, then the drop-down is customized for the current
		/// selection. After that the menu items are enabled by selection count: none disables every
		/// action, one depends on host and sender, and more than one enables adding and tasks but
		/// disables Go To Chart. The restricted-item rule runs last so it overrides the earlier
		/// choices.
		/// </summary>
		private void m_ocxMsgs_ExtendContextMenu(object sender, ExtendContextMenuEventArgs e)
		{
			try 
			{
				if (this.DesignMode)
				{
					return;
				}

				//hide AddtoChart menu if no Encounter
				this.m_mnuAddToChart.CurrentUser = Session.CurrentUser;
				this.m_mnuAddToChart.CurrentUserId = Session.CurrentUserId;
				this.m_mnuAddToChart.CurrentPracticeEmrId = Session.CurrentPracticeEmrId;
				this.m_mnuAddToChart.CurrentEnterpriseEmrId = Session.CurrentEnterpriseEmrId;
				this.m_mnuAddToChart.CurrentEmrProviderId = Session.CurrentEmrProviderId;
				this.m_mnuAddToChart.CurrentEmrLocationId = Session.CurrentEmrLocationId;

				this.m_mnuAddToChart.CustomizeMenu(this.m_ocxMsgs.SelectionCount, this.m_ocxMsgs.SelectedItems.ToArray());
				this.m_mnuAddToChart.ShowUpdateOriginalEnc = true;
				this.m_mnuAddToEncounter.Visible = true;

				if (m_ocxMsgs.SelectionCount == 0)
				{
					m_mnuAddToNewEncounter.Enabled = false;
					m_mnuAddToExistingEncounter.Enabled = false;
					m_mnuSendTaskTo.Enabled = false;
					this.m_mnuMarkAs.Enabled = false;
					this.m_mnuGoToChart.Enabled = false;
				}
				else if (m_ocxMsgs.SelectionCount == 1)
				{
                    // In the EPM host a single selection cannot start a new encounter or add to
                    // one from this menu, matching what the services setter hides.
                    if (this.GaldaRelServices.HostApplication == GaldaRelServices.HostApplicationType.EPM)
                    {
                        this.m_mnuAddToChart.ShowNewEncUnlocked = false;
                        this.m_mnuAddToChart.ShowNewEncLocked = false;
                        m_mnuAddToNewEncounter.Enabled = false;
                        m_mnuAddToExistingEncounter.Enabled = false;
                    }
                    else
                    {
                        m_mnuAddToNewEncounter.Enabled = true;
                        m_mnuAddToExistingEncounter.Enabled = true;
                    }
					
					m_mnuSendTaskTo.Enabled = true;
					this.m_mnuMarkAs.Enabled = true;
					// Go To Chart is offered when the sender is a patient. Otherwise it is hidden
					// first and shown again if any recipient is a patient or the original message
					// has a patient id.
					if (this.m_ocxMsgs.SelectedItems[0].SenderType == DeliveryAddressType.Patient)
					{
						this.m_mnuGoToChart.Visible = true;
						this.m_mnuGoToChart.Enabled = true;
					}
					else
					{
						this.m_mnuGoToChart.Visible = false;
						foreach (DeliveryAddress delivery in this.m_ocxMsgs.SelectedItems[0].ToList)
						{
							if (delivery.AddressType == DeliveryAddressType.Patient)
							{
								this.m_mnuGoToChart.Visible = true;
								this.m_mnuGoToChart.Enabled = true;
								break;
							}
						}
						// This lookup hits the database every time the menu opens for a single
						// message that was not sent by a patient.
						using (ClientDatabaseConnection db = new ClientDatabaseConnection())
						{
							string patientId;
							patientId = GaldaRelCommunication.GetOriMsgPatientId(db, m_ocxMsgs.SelectedItems[0].Id);
							if (!String.IsNullOrEmpty(patientId))
							{
								this.m_mnuGoToChart.Visible = true;
								this.m_mnuGoToChart.Enabled = true;
							}
						}
					}
					// Exactly one of Complete and Incomplete is enabled, opposite to the item's
					// current state.
					if (this.m_ocxMsgs.SelectedItems[0].Completed)
					{
						this.m_mnuMarkAsComplete.Enabled = false;
						this.m_mnuMarkAsIncomplete.Enabled = true;
					}
					else
					{
						this.m_mnuMarkAsComplete.Enabled = true;
						this.m_mnuMarkAsIncomplete.Enabled = false;
					}
				}
				else if (this.m_ocxMsgs.SelectionCount > 1)
				{
					m_mnuAddToNewEncounter.Enabled = true;
					m_mnuAddToExistingEncounter.Enabled = true;
					m_mnuSendTaskTo.Enabled = true;
					this.m_mnuMarkAs.Enabled = true;
					this.m_mnuGoToChart.Enabled = false;
				}

				// The extension items live in m_mnuGridExtensions until the first opening. A
				// ToolStripItem has one owner, so adding it to e.Menu removes it from
				// m_mnuGridExtensions. That is why index 0 is taken until the source is empty. The
				// presence of m_mnuRefreshNow shows the move already happened.
				if (!e.Menu.Items.Contains(this.m_mnuRefreshNow))
				{
					while (this.m_mnuGridExtensions.Items.Count > 0)
						e.Menu.Items.Add(this.m_mnuGridExtensions.Items[0]);
				}
                
				// Only the first selected item is tested. When it is restricted, every
				// chart-related choice is hidden or disabled, whatever the selection count set
				// above.
				if (this.m_ocxMsgs.SelectedItems.Count > 0 && Session.IsRestrictedItem(this.m_ocxMsgs.SelectedItems[0]))
				{
					m_mnuGoToChart.Visible = false;
					m_mnuGoToChart.Enabled = false;
					m_mnuAddToChart.ShowNewEncUnlocked = false;
					m_mnuAddToChart.ShowNewEncLocked = false;
					m_mnuAddToNewEncounter.Enabled = false;
					m_mnuAddToExistingEncounter.Enabled = false;
					m_mnuAddToEncounter.Visible = false;
				}
			}
			catch (Exception ex) 
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		private void m_mnuRefreshNow_Click(object sender, EventArgs e)
		{
			try 
			{
				if (this.DesignMode)
				{
					return;
				}

				// The same reload as auto refresh; the designer binds this item to F5.
				this.Refetch();
			} 
			catch (Exception ex) 
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		/// <summary>
		/// Charts each selected message into an encounter the user picks, all inside one connection
		/// and transaction. Refresh repaints the control after the wait cursor is set and before
		/// the slow work. The loop stops at a message whose sender is not a patient, after a
		/// warning, or when the picker is cancelled. In both cases Complete still runs for the
		/// messages already charted.
		/// </summary>
		private void m_mnuAddToExistingEncounter_Click(object sender, EventArgs e)
		{
            if (this.DesignMode)
            {
                return;
            }

			Cursor = Cursors.WaitCursor;
			this.Refresh();

			try
			{
				if (this.m_ocxMsgs.SelectedItems.Count > 0)
				{
					//if restricted and force forward prompt
					if (RestrictedItemsFound(m_ocxMsgs.SelectedItems, true))
					{
						return;
					}

					using (ClientDatabaseConnection db = new ClientDatabaseConnection())
					using(TransactionalBlock transaction = new TransactionalBlock(db))
					{
                        foreach (GalraNo.GaldaRel.Communications.GaldaRelCommunication item in m_ocxMsgs.SelectedItems)
                        {
                            GalraNo.GaldaRel.Communications.GaldaRelCommunication communication = new GaldaRelCommunication(db, item.Id);
                            // A fresh picker is created for every message. If CreateInstance
                            // returns null, the method returns and transaction.Complete is not
                            // reached.
                            using (frmAddMsgToEncounter frmEncSelector = this.CreateInstance<frmAddMsgToEncounter>())
                            {
                                if (frmEncSelector == null)
                                {
                                    return;
                                }
                                if (communication.SenderType != DeliveryAddressType.Patient)
                                {
                                    MessageBox.Show(m_sNotGaldaRelPatient.Value, GaldaRel.UI.Properties.Resources.GalraNo, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                                    break;
                                }
                                frmEncSelector.PatientId = communication.SenderID;
                                frmEncSelector.PracticeId = Session.CurrentPracticeEmrId;
                                if (WinFormsUtility.ShowFormModal(frmEncSelector, this.FindForm()) == DialogResult.OK)
                                {                                    
                                    // An empty recipient list is filled from the database before
                                    // charting.
                                    if (communication.ToList.Count == 0)
                                    {
                                        communication.ToList = new DeliveryList(db , communication);
                                    }
                                    
                                    PatientEncounter enc = frmEncSelector.SelectedItem;

                                    // Charting requires the EMR preference looked up with key
                                    // "701" and "-1". If it is absent the exception leaves the
                                    // loop and the transaction, and the catch below shows it in a
                                    // dialog.
                                    EMRPreferenceCollection prefs = new EMRPreferenceCollection(db, new string[] { "701" }, "-1");
                                    if (prefs.Count == 0)
                                    {
                                        throw new InvalidOperationException("Invalid configuration: EMRPatientEmailPath not found.");
                                    }

                                    // The message is added under the sender's patient id and the
                                    // chosen encounter. MailMessageCharted is raised for each
                                    // message, before the transaction completes.
                                    PatientChart.AddMessage(db, Session.CurrentUser, Session.CurrentEnterpriseEmrId, communication.SenderID, enc.Id, communication);
                                    GaldaRelEvents.MailMessageCharted.Raise(this, new MailMessageEventArgs(communication));
                                } 
                                else
                                {
                                    break;
                                }
                            }
                        }
						
						transaction.Complete();
					}
					// The grid is refreshed once after the whole batch, not per message.
					m_ocxMsgs.RefreshData();
				}
				// else ignore
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = true;
				ExceptionHandler.HandleException(ex);
			}
			finally
			{
				Cursor = Cursors.Default;
			}
		}

		private void m_mnuAddToNewEncounter_Click(object sender, EventArgs e)
		{
			try 
			{
				if (this.DesignMode)
				{
					return;
				}

				this.AddSelectedToNewEncounter();
				
			}
			catch (Exception ex)
			{
                ExceptionHandler.ShowGUI = true;
				ExceptionHandler.HandleException(ex);
			}
		}
		
		/// <summary>
		/// Handlers are detached while preferences are saved and the list reloaded, so nothing in
		/// this path re-enters the handler. The previous state is restored in finally. Example:
		/// unchecking "Include Completed Items" stores "False" and reloads without completed items.
		/// </summary>
		private void ShowItems_CheckedChanged(object sender, EventArgs e)
		{
            if (this.DesignMode)
            {
                return;
            }

			bool showItemsEventsEnabled = this.ShowItemsEventsEnabled;
			this.ShowItemsEventsEnabled = false;

			try 
			{
				SaveSettings();
				Refetch();
			} 
			catch (Exception ex) 
			{
				ExceptionHandler.ShowGUI = true;
				ExceptionHandler.HandleException(ex);
			} 
			finally
			{
				this.ShowItemsEventsEnabled = showItemsEventsEnabled;
			}
		}

		private void m_mnuSendTaskTo_Click(object sender, EventArgs e)
		{
			try 
			{
				if (this.DesignMode)
				{
					return;
				}

				this.SendSelectedTask();
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = true;
				ExceptionHandler.HandleException(ex);
			}
		}

		/// <summary>
		/// Creates one task per selected item, in selection order, all with the same fixed subject
		/// and the original subject as text. The patient is chosen as follows: the sender when it
		/// is a patient, else the original message's patient id, else none (null). Cancelling any
		/// task dialog stops the remaining items.
		/// </summary>
		private void SendSelectedTask()
		{
			try 
			{				
				String originalPatientId;

				String sSubject;
				foreach (GaldaRelCommunication selectedItem in m_ocxMsgs.SelectedItems)
				{
					GaldaRelCommunication originalCommunication = null;
					originalPatientId = String.Empty;
					using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
					{
						originalCommunication = new GaldaRelCommunication(cdb, selectedItem.Id);
						// The original-message patient lookup only runs when the sender is not a
						// patient, so originalPatientId stays empty for patient senders.
						if (originalCommunication.SenderType != DeliveryAddressType.Patient)
						{
							originalPatientId = GaldaRelCommunication.GetOriMsgPatientId(cdb, originalCommunication.Id);
						}
					}

					bool restricted = false;
					// The restricted flag is computed per item and passed to the task so it
					// carries the message's restriction.
					restricted = Session.IsRestrictedItem(selectedItem);

					sSubject = "Patient Portal Message";
					if (originalCommunication.SenderType == DeliveryAddressType.Patient)
					{
						if (this.GaldaRelServices.CreateNewTask(new string[] { originalCommunication.SenderID }, sSubject, "cf105618-c599-4f47-81a4-c5cf7a9f87da", originalCommunication.Subject, restricted) == DialogResult.Cancel)
						{
							break;
						}
					}
					else
					{
						if (!String.IsNullOrEmpty(originalPatientId))
						{
							if (this.GaldaRelServices.CreateNewTask(new string[] { originalPatientId }, sSubject, "cf105618-c599-4f47-81a4-c5cf7a9f87da", originalCommunication.Subject, restricted) == DialogResult.Cancel)
							{
								break;
							}
						}
						else
						{
							if (this.GaldaRelServices.CreateNewTask(null, sSubject, "cf105618-c599-4f47-81a4-c5cf7a9f87da", originalCommunication.Subject, restricted) == DialogResult.Cancel)
							{
								break;
							}
						}

					}
				}
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = true;
				ExceptionHandler.HandleException(ex);
			}
		}

		//Properties
		public override int NumberUnreadItems
		{
			get
			{
				return this.m_ocxMsgs.UnreadItemsCount;
			}
		}
		#endregion

		#region Instance Methods

		/// <summary>
		/// Reads the three filter flags stored under the module, login id and an "Inbox/" path. A
		/// missing, empty or unparsable value leaves the menu item as it was, which is checked from
		/// the designer. Handlers are detached so applying the values does not save and reload;
		/// Activate reloads right after.
		/// </summary>
		private void LoadSettings()
		{
			const string MODULE = "GaldaRel";
			const string PATIENTS_KEY = "Include Read Items";
			const string COMPLETED_KEY = "Include Completed Items";

			string prefValue;
			bool showItems;

			bool showItemsEventsEnabled = this.ShowItemsEventsEnabled;
			this.ShowItemsEventsEnabled = false;
			try 
			{
				prefValue = Session.CurrentUserPreferences.GetItem(MODULE, Session.CurrentUser.LoginId, @"Inbox/" + PATIENTS_KEY);
				if(!String.IsNullOrEmpty(prefValue) && Boolean.TryParse(prefValue, out showItems))
					m_mnuShowReadItems.Checked = showItems;
			
				prefValue = Session.CurrentUserPreferences.GetItem(MODULE, Session.CurrentUser.LoginId, "Inbox/Include Replied-To Items");
				if(!String.IsNullOrEmpty(prefValue) && Boolean.TryParse(prefValue, out showItems))
					m_mnuShowRepliedToItems.Checked = showItems;
			
				prefValue = Session.CurrentUserPreferences.GetItem(MODULE, Session.CurrentUser.LoginId, @"Inbox/" + COMPLETED_KEY);
				if(!String.IsNullOrEmpty(prefValue) && Boolean.TryParse(prefValue, out showItems))
					m_mnuShowCompletedItems.Checked = showItems;
			}
			catch (Exception ex) 
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			} 
			finally
			{
				this.ShowItemsEventsEnabled = showItemsEventsEnabled;
			}
		}

		/// <summary>
		/// Checked.ToString() writes "True" or "False", which Boolean.TryParse in LoadSettings
		/// reads back. All three values are set first and then saved together over one connection.
		/// </summary>
		private void SaveSettings()
		{
			const string MODULE = "GaldaRel";			
			const string READ_KEY = "Include Read Items";
			const string REPLIEDTO_KEY = "Include Replied-To Items";
			const string COMPLETED_KEY = "Include Completed Items";

			bool showItemsEventsEnabled = ShowItemsEventsEnabled;
			ShowItemsEventsEnabled = false;
			try 
			{
				Session.CurrentUserPreferences.SetItem(MODULE, Session.CurrentUser.LoginId, @"Inbox/" + READ_KEY, m_mnuShowReadItems.Checked.ToString(), Session.CurrentUserId);
				Session.CurrentUserPreferences.SetItem(MODULE, Session.CurrentUser.LoginId, @"Inbox/" + REPLIEDTO_KEY, m_mnuShowRepliedToItems.Checked.ToString(), Session.CurrentUserId);
				Session.CurrentUserPreferences.SetItem(MODULE, Session.CurrentUser.LoginId, @"Inbox/" + COMPLETED_KEY, m_mnuShowCompletedItems.Checked.ToString(), Session.CurrentUserId);
				using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
				{   
					Session.CurrentUserPreferences.Save(cdb, Session.CurrentUser);
				}
			}
			catch (Exception ex) 
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
			finally
			{
				ShowItemsEventsEnabled = showItemsEventsEnabled;
			}
		}

		/// <summary>
		/// Like adding to an existing encounter, but with no picker and no patient-sender check.
		/// Each message gets a new encounter using the session's provider and location. All
		/// selected messages share one transaction, and a missing "701" preference aborts the batch
		/// before Complete.
		/// </summary>
		private void AddSelectedToNewEncounter()
		{
			try
			{            
				this.Refresh();
				if (this.m_ocxMsgs.SelectedItems.Count > 0)
				{
					//if restricted and force forward prompt
					if (RestrictedItemsFound(m_ocxMsgs.SelectedItems, true))
					{
						return;
					}

					using (ClientDatabaseConnection db = new ClientDatabaseConnection())
					using(TransactionalBlock transaction = new TransactionalBlock(db))
					{
						foreach (GalraNo.GaldaRel.Communications.GaldaRelCommunication item in m_ocxMsgs.SelectedItems)
						{
							GalraNo.GaldaRel.Communications.GaldaRelCommunication communication = new GaldaRelCommunication(db, item.Id);

							if (communication.ToList.Count == 0)
							{
								communication.ToList = new DeliveryList(db, communication);
							}
							EMRPreferenceCollection prefs = new EMRPreferenceCollection(db, new string[] { "701" }, "-1");
							if (prefs.Count == 0)
							{
								throw new InvalidOperationException("Invalid configuration: EMRPatientEmailPath not found.");
							}

							PatientChart.AddMessage(db, Session.CurrentUser, Session.CurrentEnterpriseEmrId, communication, Session.CurrentEmrProviderId, Session.CurrentEmrLocationId);                            
							GaldaRelEvents.MailMessageCharted.Raise(this, new MailMessageEventArgs(communication));
						}
						transaction.Complete();
					}

					m_ocxMsgs.RefreshData();
				}
				// else ignore
			}
			catch (Exception ex)
			{
                ExceptionHandler.ShowGUI = true;
				ExceptionHandler.HandleException(ex);
			}
		}

		/// <summary>
		/// Chooses a patient from the first selected item: the sender if it is a patient, else the
		/// first patient recipient. The original message's patient id replaces it only when none
		/// was found or the two match. Example: a user sender, patient recipient P1 and original id
		/// P2 keep P1. With no patient recipient and original id P2, the chart for P2 opens. With
		/// no id at all, nothing opens.
		/// </summary>
		private void m_mnuGoToChart_Click(object sender, EventArgs e)
		{
			try
			{
				string patientId = null;
				string noriPatientId = null;

				if(m_ocxMsgs.SelectedItems.Count > 0)
				{
                    //if restricted and force forward prompt
					if (RestrictedItemsFound(m_ocxMsgs.SelectedItems, true))
					{
						return;
					}

					GaldaRelCommunication item = null;	
					using (ClientDatabaseConnection db = new ClientDatabaseConnection())
					{
						item = new GaldaRelCommunication(db, m_ocxMsgs.SelectedItems[0].Id);
						noriPatientId = GaldaRelCommunication.GetOriMsgPatientId(db, m_ocxMsgs.SelectedItems[0].Id);
					}
					if (item.SenderType == DeliveryAddressType.Patient)
					{
						patientId = item.SenderID;
					}
					else
					{
						foreach (DeliveryAddress delivery in item.ToList)
						{
							if (delivery.AddressType == DeliveryAddressType.Patient)
							{
								patientId = delivery.AddressId;
								break;
							}
						}
					}

					if (!String.IsNullOrEmpty(noriPatientId))
					{
						if (String.IsNullOrEmpty(patientId) || patientId == noriPatientId)
						{
							patientId = noriPatientId;
						}
					}
					if (!String.IsNullOrEmpty(patientId))
					{
						this.GaldaRelServices.FireGoToPatientChart(patientId);
					}
				}
			}
			catch(Exception ex)
			{
                ExceptionHandler.ShowGUI = true;
				ExceptionHandler.HandleException(ex);
			}
		}

		/// <summary>
		/// The value mirrors whether ShowItems_CheckedChanged is attached to all three filter
		/// items. Because the setter acts only on a change, setting true twice never subscribes
		/// twice, which would otherwise save and reload twice per click.
		/// </summary>
		private bool ShowItemsEventsEnabled
		{
			get
			{
				return m_ShowItemsEventsEnabled;

			}
			set
			{
				if (value != m_ShowItemsEventsEnabled)
				{
					m_ShowItemsEventsEnabled = value;
					if (value)
					{
						m_mnuShowReadItems.CheckedChanged += ShowItems_CheckedChanged;
						m_mnuShowRepliedToItems.CheckedChanged += ShowItems_CheckedChanged;
						m_mnuShowCompletedItems.CheckedChanged += ShowItems_CheckedChanged;
					}
					else
					{
						m_mnuShowReadItems.CheckedChanged -= ShowItems_CheckedChanged;
						m_mnuShowRepliedToItems.CheckedChanged -= ShowItems_CheckedChanged;
						m_mnuShowCompletedItems.CheckedChanged -= ShowItems_CheckedChanged;
					}
				}
			}
		}

		/// <summary>
		/// No design-mode check is needed beyond the one in Refetch, which returns early in design
		/// mode.
		/// </summary>
		private void MailMessageContentsChanged(object sender, MailMessageEventArgs e)
		{
			try 
			{
				this.Refetch();
			} 
			catch (Exception ex) 
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}               

        private void m_mnuMarkAsComplete_Click(object sender, EventArgs e)
        {
           

            MarkMessagesAs(true);
        }

        /// <summary>
        /// DoEvents processes pending window messages, so the menu can close and repaint before the
        /// wait cursor and database work. Both the grid's item and a fresh copy loaded by id get
        /// the new Completed value, and only the copy is saved. The audit gets the sender id only
        /// for patient senders; otherwise the id is empty and the recipient name is recorded.
        /// </summary>
        private void MarkMessagesAs(bool completeStatus)
        {
        	string sFromToIndicator;
        	string sSenderId;
        	
        	Application.DoEvents();
            this.Cursor = Cursors.WaitCursor;
            try
            {
                using (ClientDatabaseConnection db = new ClientDatabaseConnection())
                {
                    foreach (GaldaRelCommunication item in m_ocxMsgs.SelectedItems)
                    {
                        GaldaRelCommunication communication = new GaldaRelCommunication(db, item.Id);
                        item.Completed = completeStatus;
                        communication.Completed = completeStatus;
                        communication.Save(db, Session.CurrentUser);
                        
                        sFromToIndicator = string.Empty;
                        sSenderId = string.Empty;
                        
                        if (item.SenderType == DeliveryAddressType.Patient)
                        {
                        	sFromToIndicator = item.SenderDisplayName;
                        	sSenderId = item.SenderID;
                        }
                        else{
                        	sFromToIndicator = item.RecipientName;
                        }
                        
                        if (completeStatus)
                        {
                            GalraNo.GaldaRel.Auditing.Audit.GetInstance().MessageMarkedCompleted(communication.Id, sSenderId, sFromToIndicator);
                        }
                        else
                        {
                            GalraNo.GaldaRel.Auditing.Audit.GetInstance().MessageMarkedUncompleted(communication.Id, sSenderId, sFromToIndicator);
                        }
                    }
                }
            }
            finally
            {
                this.Cursor = Cursors.Default;
            }
            // The reload runs after the cursor is restored and only when the loop finished; an
            // exception skips it.
            this.Refetch();
        }

        private void m_mnuMarkAsIncomplete_Click(object sender, EventArgs e)
        {
           
            MarkMessagesAs(false);
        }

        private void m_mnuForward_Click(object sender, EventArgs e)
        {
            ForwardMessage();
        }

        /// <summary>
        /// Forwards each selected message in turn. ComposeForward builds a new message, which is
        /// then sent as the current user. A user picker opens per message. Only users and groups
        /// whose IsSelected is set become recipients. Cancelling a picker skips that message but
        /// continues with the next. Each send runs in its own transaction and does not add the
        /// message to an encounter.
        /// </summary>
        private void ForwardMessage()
        {
            try{
	            foreach (GaldaRelCommunication item in m_ocxMsgs.SelectedItems)
	            {
	                GaldaRelCommunication communication = null;
	                using (ClientDatabaseConnection db = new ClientDatabaseConnection())
	                {
	                    communication = new GaldaRelCommunication(db, item.Id);
	                }
	                communication = communication.ComposeForward();
	                communication.SenderID = Session.CurrentUser.Id;
	                communication.SenderType = DeliveryAddressType.User;
	                communication.SenderName = Session.CurrentUser.ToString();
	                using (frmSelectUsers selectUsers = this.CreateInstance<frmSelectUsers>())
	                {
	                    selectUsers.ShowSecurityGroups = true;
	                    selectUsers.ShowTaskGroups = true;
	                    selectUsers.ShowUsers = true;
	                    selectUsers.LimitToCurrentPractice = true;
	                    if(WinFormsUtility.ShowFormModal(selectUsers) == DialogResult.OK)
	                    {
	                        foreach (EmrUser selectedUser in selectUsers.SelectedUsers)
	                        {
	                            if (selectedUser.IsSelected)
	                            {
	                                DeliveryAddress delivery = new DeliveryAddress(communication, selectedUser);
	                                communication.ToList.Add(delivery);
	                            }
	                        }
	                        foreach (EmrUserGroup selectedTaskGroup in selectUsers.SelectedUserGroups)
	                        {
	                            if (selectedTaskGroup.IsSelected)
	                            {
	                                DeliveryAddress delivery = new DeliveryAddress(communication, selectedTaskGroup);
	                                communication.ToList.Add(delivery);
	                            }
	                        }
	                        foreach (EmrUserGroup selectedSecurityGroup in selectUsers.SelectedSecurityGroups)
	                        {
	                            if (selectedSecurityGroup.IsSelected)
	                            {
	                                DeliveryAddress delivery = new DeliveryAddress(communication, selectedSecurityGroup);
	                                communication.ToList.Add(delivery);
	                            }
	                        }	                        
	                        using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
	                        using (TransactionalBlock transaction = new TransactionalBlock(cdb))
	                        {
	                            communication.SendAndChart(cdb, Session.CurrentUser, AddToChartType.DoNotAddToEncounter, string.Empty, string.Empty, true);	                        	
	                            transaction.Complete();
	                        }	                        
	                    }
	                }
	            }
            }catch (Exception ex)
            {
                // Errors are always shown in a dialog, and the caller's ShowGUI setting is
                // restored afterwards.
                bool oldDisplayValue = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
                ExceptionHandler.ShowGUI = oldDisplayValue;
            }
        }
        #endregion

        #region IPlugin Implementation
        public override void FireOnInboxSelected()
        {
            try
            {
                // Passes the inbox selection notification on to the grid.
                m_ocxMsgs.FireOnInboxSelected();
            }catch(Exception)
            {
            }
        }
        #endregion

        #region Fields

        /// <summary>
        /// True until the first Activate has loaded the filter preferences and recalled the grid
        /// settings.
        /// </summary>
        private bool m_FirstActivation;

		/// <summary>
		/// Lock object Refetch holds around the query and data swap.
		/// </summary>
		private object m_RefreshLock;

		/// <summary>
		/// Backing value for ShowItemsEventsEnabled. It starts false, matching the three filter
		/// items having no handler until the constructor enables them.
		/// </summary>
		private bool m_ShowItemsEventsEnabled;

		/// <summary>
		/// Cleared while replies or double-clicked messages are handled, so OnAutoRefresh skips
		/// reloading until the previous value is restored.
		/// </summary>
		private bool m_AutoRefreshEnabled;

		#endregion
	}
}
