/*
 * Shows archived medication renewal requests for the current user and practice in a grid, with a
 * context menu for opening items, charting them into new or existing encounters and going to the
 * patient's medication module. RefreshData is the only place requests are read from the database:
 * it loads them through a short-lived connection, filters them in memory by the two "Include" menu
 * checks, and binds the result to the grid. Activation, auto-refresh, the refresh menu, filter
 * changes, both chart actions and the MedRenewalReqHandled event all lead into it. The two filter
 * checks persist as user preferences, and ShowItemsEventsEnabled attaches or detaches their change
 * handlers so loading or saving them does not trigger another save and refresh.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using GalraNo.GaldaRel;
using GalraNo.GaldaRel.Contracts.SettingsContext;
using GalraNo.Core.ExceptionHandling;
using GalraNo.GaldaRel.Medications;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Privileges;
using GalraNo.GaldaRel.Structures;

namespace GalraNo.GaldaRel.UI.Plugins.EMR
{
	internal partial class ArchivedMedRenewals : InboxPluginBase
	{
		/// <summary>
		/// Creates a new clean instance.
		/// </summary>
		public ArchivedMedRenewals()
		{
			try
			{
				// InitializeComponent must run first because the handlers below attach to controls
				// it creates.
				InitializeComponent();

				m_ocxMedRenewalArchiveGrid.ItemsDoubleClick += m_ocxMedRenewalReqGrid_ItemDoubleClick;
				m_ocxMedRenewalArchiveGrid.OnDataRefresh += medRenewalRequestGrid1_OnDataRefresh;
				GaldaRelEvents.MedRenewalReqHandled.Subscribe(MedRenewalReqHandled);
				// Marks that saved filters and grid layout have not been loaded yet; Activate
				// reads this flag and then clears it.
				m_FirstActivation = true;

				// The backing field starts false, so this assignment attaches the CheckedChanged
				// handlers to both filter items; the designer wires none, so without it toggling a
				// filter would neither save nor refresh.
				this.ShowItemsEventsEnabled = true;
			}
			catch (Exception ex)
			{
				// Errors on background paths are reported with ShowGUI off; handlers for explicit
				// menu actions set it to true instead.
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		#region IPluginBase Members

		public event InboxPluginBaseRefreshEvent OnDataRefresh;
		/// <summary>
		/// Relays the grid's refresh notification to this plugin's OnDataRefresh subscribers;
		/// nothing is raised when there are none.
		/// </summary>
		private void medRenewalRequestGrid1_OnDataRefresh()
		{
			try
			{
				if (OnDataRefresh != null)
					OnDataRefresh();
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		#endregion IPluginBase Members

		#region GaldaRel event sinking

		/// <summary>
		/// Reloads the whole list whenever a renewal request is reported handled, so the archive
		/// follows the change without a manual refresh.
		/// </summary>
		private void MedRenewalReqHandled(object sender, MedRenewalEventArgs e)
		{
			try
			{
				if (DesignMode) return;

				RefreshData();
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		/// <summary>
		/// Acts only on the first item in the event's list: when RestrictedItemsFound returns true
		/// nothing happens, otherwise its Id goes to HandleMedRenewalsDeleted, the same call the
		/// Open menu makes for each selected item.
		/// </summary>
		void m_ocxMedRenewalReqGrid_ItemDoubleClick(object sender, MedRenewalRequestGrid.ItemsEventArgs e)
		{
			try
			{
				if (DesignMode)
					return;

				if (this.RestrictedItemsFound(e.Items[0], true))
					return;

				this.GaldaRelServices.HandleMedRenewalsDeleted(e.Items[0].Id);
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = true;
				ExceptionHandler.HandleException(ex);
			}
		}

		#endregion GaldaRel event sinking

		public override void Activate()
		{
			try
			{
				base.Activate();

				if (DesignMode) return;

				// Saved filter choices are loaded before the first RefreshData so that the first
				// list already honours them.
				if (m_FirstActivation)
				{
					LoadSettings();
				}
				RefreshData();

				// Grid layout is recalled only once, after data has been bound; later activations
				// keep the layout currently in the grid.
				if (m_FirstActivation)
				{
					int userId;
					// Session.CurrentUserId is a string; when it does not parse as an integer, -1
					// is used as the settings key, and Deactivate and OnHandleDestroyed save under
					// the same rule so the keys match.
					if (int.TryParse(Session.CurrentUserId, out userId))
						m_ocxMedRenewalArchiveGrid.RecallGridSettings(userId);
					else m_ocxMedRenewalArchiveGrid.RecallGridSettings(-1);
					m_FirstActivation = false;
				}

				// Subscribed on each activation and unsubscribed in Deactivate, so opened-request
				// updates reach this grid only while the plugin is active.
				GaldaRelEvents.MedRenewalOpened.Subscribe(RequestOpened);
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		public override void Deactivate()
		{
			try
			{
				base.Deactivate();

				if (DesignMode) return;

				int userId;
				// Layout is saved here and again in OnHandleDestroyed, covering both switching
				// away and the control's handle going away.
				if (int.TryParse(Session.CurrentUserId, out userId))
					m_ocxMedRenewalArchiveGrid.SaveGridSettings(userId);
				else m_ocxMedRenewalArchiveGrid.SaveGridSettings(-1);

				GaldaRelEvents.MedRenewalOpened.Unsubscribe(RequestOpened);
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		/// <summary>
		/// True from construction until the first Activate finishes.
		/// </summary>
		private bool m_FirstActivation;

		void RequestOpened(object sender, MedRenewalEventArgs e)
		{
			try
			{
				// Refreshes only the row of the opened request instead of reloading the whole
				// list.
				m_ocxMedRenewalArchiveGrid.RefreshItem(e.Item);
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		protected override void OnHandleDestroyed(EventArgs e)
		{
			try
			{
				base.OnHandleDestroyed(e);

				if (DesignMode) return;

				int userId;
				if (int.TryParse(Session.CurrentUserId, out userId))
					m_ocxMedRenewalArchiveGrid.SaveGridSettings(userId);
				else m_ocxMedRenewalArchiveGrid.SaveGridSettings(-1);
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		public override void OnAutoRefresh()
		{
			try
			{
				base.OnAutoRefresh();

				if (DesignMode) return;

				RefreshData();
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		/// <summary>
		/// Routing rules for the medication renewal category, rebuilt on every refresh and passed
		/// to the request collection's constructor; the field keeps them after the connection
		/// closes.
		/// </summary>
		private UserRoutingRulesCollection m_RoutingRules;

		private void RefreshData()
		{
			if (DesignMode) return;

			try
			{
				MedRenewalTransCollection reqs;
				// The connection lives only while rules and requests load; the filtering below
				// works on the in-memory collection.
				using (ClientDatabaseConnection connection = new ClientDatabaseConnection())
				{
					m_RoutingRules = new UserRoutingRulesCollection(connection, Session.CurrentUserId, Session.CurrentPractice.Id,
						MessageCategories.MedRenewals);

					reqs = new GalraNo.GaldaRel.Medications.MedRenewalTransCollection(connection, Session.CurrentUserId, Session.CurrentPractice.Id, m_RoutingRules);
				}

				// With "Include Read Items" off, only requests that are read and still have no
				// ResponseDate are removed; a read request that was answered survives this pass.
				// Example: A (read, no response), B (read, responded), C (unread) leaves B and C.
				if (!(m_mnuShowReadItems.Checked))
				{
					// An index loop is used because RemoveAt shifts later items down; i advances
					// only when nothing was removed, so the item moved into slot i is checked
					// next.
					int i = 0;
					while (i < reqs.Count)
					{
						if (reqs[i].ReadWhen.HasValue)
						{
							if (!reqs[i].ResponseDate.HasValue)
							{
								reqs.RemoveAt(i);
								continue;
							}
						}
						i++;
					}
				}

				// With "Include Replied-To Items" off, every request with a ResponseDate is
				// removed whatever its read state; with both filters off, the example above leaves
				// only C.
				if (!(m_mnuShowRepliedToItems.Checked))
				{
					int i = 0;
					while (i < reqs.Count)
					{
						if (reqs[i].ResponseDate.HasValue)
						{
							reqs.RemoveAt(i);
						}
						else i++;
					}
				}

				m_ocxMedRenewalArchiveGrid.Data = reqs;
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = true;
				ExceptionHandler.HandleException(ex);
			}
		}

		#region Miscellaneous events

		private void m_mnuRefresh_Click(object sender, EventArgs e)
		{
			try
			{
				if (DesignMode) return;

				RefreshData();
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		#endregion Button events

		#region Context Menu events

		private void m_mnuOpen_Click(object sender, EventArgs e)
		{
			try
			{
				if (DesignMode) return;

				// RestrictedItemsFound is checked once for the whole selection; when it returns
				// true, no selected request is processed.
				if (this.RestrictedItemsFound(m_ocxMedRenewalArchiveGrid.SelectedItems, true))
					return;

				foreach (MedicationRenewalTransaction req in m_ocxMedRenewalArchiveGrid.SelectedItems)
				{
					this.GaldaRelServices.HandleMedRenewalsDeleted(req.Id);
				}
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = true;
				ExceptionHandler.HandleException(ex);
			}
		}

		private void m_mnuAddToNewEncounter_Click(object sender, EventArgs e)
		{
			if (DesignMode)
				return;

			AddSelectedToNewEncounter();
		}

		/// <summary>
		/// Charts only the first selected request, even when several are selected; the context menu
		/// disables this action for multiple selection, but AddToChart reaches it directly.
		/// </summary>
		private void AddSelectedToNewEncounter()
		{
			if (m_ocxMedRenewalArchiveGrid.SelectedItems.Count > 0)
			{
				try
				{
					MedicationRenewalTransaction req = m_ocxMedRenewalArchiveGrid.SelectedItems[0];

					if (this.RestrictedItemsFound(req, true))
						return;

					using (ClientDatabaseConnection connection = new ClientDatabaseConnection())
					{
						// The request's PracticeId is overwritten with the session's EMR practice
						// id before it is written into the chart.
						req.PracticeId = Session.CurrentPracticeEmrId;
						Practice.PatientChart.AddMedRenewalToNewEncounter(connection, Session.CurrentUser, Session.CurrentEnterpriseEmrId, req,
							Session.CurrentEmrProviderId, Session.CurrentEmrLocationId);
					}

					// Reloads so that the list matches the data after the chart write.
					RefreshData();
				}
				catch (Exception ex)
				{
					ExceptionHandler.ShowGUI = true;
					ExceptionHandler.HandleException(ex);
				}
			}
		}

		private void m_Menu_Opening(object sender, System.ComponentModel.CancelEventArgs e)
		{
			try
			{
				if (DesignMode) return;

				// By selection count: none disables open and both chart actions, one enables all
				// three, and more than one leaves only the new-encounter action off, because that
				// path charts a single request.
				if (m_ocxMedRenewalArchiveGrid.SelectedItems.Count == 0)
				{
					m_mnuOpen.Enabled = false;
					m_mnuAddToExistingEncounter.Enabled = false;
					m_mnuAddToNewEncounter.Enabled = false;
				}
				else if (m_ocxMedRenewalArchiveGrid.SelectedItems.Count == 1)
				{
					m_mnuOpen.Enabled = true;
					m_mnuAddToExistingEncounter.Enabled = true;
					m_mnuAddToNewEncounter.Enabled = true;
				}
				else if (m_ocxMedRenewalArchiveGrid.SelectedItems.Count > 1)
				{
					m_mnuOpen.Enabled = true;
					m_mnuAddToExistingEncounter.Enabled = true;
					m_mnuAddToNewEncounter.Enabled = false;
				}

				// Visibility and Go To Chart are reset on every opening, because the restricted
				// branch below hides or disables them and they would otherwise stay that way.
				m_mnuGoToChart.Enabled = m_mnuAddToExistingEncounter.Visible = m_mnuAddToNewEncounter.Visible = true;

				// Here the second argument is false, while the action handlers pass true; when
				// this returns true, both chart actions are hidden and disabled and Go To Chart is
				// disabled.
				if (this.RestrictedItemsFound(m_ocxMedRenewalArchiveGrid.SelectedItems, false))
					m_mnuGoToChart.Enabled = m_mnuAddToExistingEncounter.Visible = m_mnuAddToExistingEncounter.Enabled =
						m_mnuAddToNewEncounter.Visible = m_mnuAddToNewEncounter.Enabled = false;
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		private void m_mnuAddToExistingEncounter_Click(object sender, EventArgs e)
		{
			if (DesignMode)
				return;

			try
			{
				if (m_ocxMedRenewalArchiveGrid.SelectedItems.Count > 0)
				{
					MedicationRenewalTransaction rx = m_ocxMedRenewalArchiveGrid.SelectedItems[0];

					if (this.RestrictedItemsFound(rx, true))
						return;

					// The dialog gets the patient and EMR practice; only an OK result adds the
					// request to the encounter whose Id the dialog selected, while RefreshData
					// runs whatever the result.
					using (frmAddMsgToEncounter frm = this.CreateInstance<frmAddMsgToEncounter>())
					{
						frm.PatientId = rx.PatientId;
						frm.PracticeId = Session.CurrentPracticeEmrId;

						rx.PracticeId = Session.CurrentPracticeEmrId;

						if (WinFormsUtility.ShowFormModal(frm) == DialogResult.OK)
						{
							using (ClientDatabaseConnection connection = new ClientDatabaseConnection())
							{
								Practice.PatientChart.AddMedRenewal(connection, Session.CurrentUser, frm.SelectedItem.Id, 
									Session.CurrentEnterpriseEmrId, rx);
							}
						}
					}

					RefreshData();
				}
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = true;
				ExceptionHandler.HandleException(ex);
			}
		}

		private void m_mnuSendTaskTo_Click(object sender, EventArgs e)
		{
			SendSelectedTask();
		}

		/// <summary>
		/// Creates one task for each selected request, carrying its patient id, a fixed title and
		/// identifier, the request text built with the connection, and whether the session treats
		/// it as restricted; one connection serves all the items.
		/// </summary>
		private void SendSelectedTask()
		{
			try
			{
				using (ClientDatabaseConnection connection = new ClientDatabaseConnection())
				{
					foreach (MedicationRenewalTransaction req in m_ocxMedRenewalArchiveGrid.SelectedItems)
					{
						this.GaldaRelServices.CreateNewTask(new string[] { req.PatientId }, "Medication renewal", "977e81e6-3d29-4b6b-ad10-e57a9bd75981", req.ToString(connection), Session.IsRestrictedItem(req));
					}
				}
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = true;
				ExceptionHandler.HandleException(ex);
			}
		}

		#endregion Context Menu events

		/// <summary>
		/// Delegates to the grid's own unread count.
		/// </summary>
		public override int NumberUnreadItems
		{
			get
			{
				return m_ocxMedRenewalArchiveGrid.NumberUnread;
			}
		}

		public override void CreateTaskItem()
		{
			SendSelectedTask();
		}

		public override void AddToChart()
		{
			AddSelectedToNewEncounter();
		}

		/// <summary>
		/// Same steps as m_mnuGoToChart_Click, except that errors are reported with ShowGUI off;
		/// only the first selected request's patient is used.
		/// </summary>
		public override void GoToChart()
		{
			try
			{
				if (this.RestrictedItemsFound(m_ocxMedRenewalArchiveGrid.SelectedItems, true))
					return;

				if (this.m_ocxMedRenewalArchiveGrid.SelectedItems.Count > 0)
					GaldaRelServices.FireGoToMedicationModule(this.m_ocxMedRenewalArchiveGrid.SelectedItems[0].PatientId);
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		/// <summary>
		/// Passes null EventArgs to the click handler, which does not read them.
		/// </summary>
		public override void Open()
		{
			try
			{
				m_mnuOpen_Click(this, null);
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}
		
		private void m_mnuGoToChart_Click(object sender, EventArgs e)
		{
			try
			{
				if (this.RestrictedItemsFound(m_ocxMedRenewalArchiveGrid.SelectedItems, true))
					return;

				if (this.m_ocxMedRenewalArchiveGrid.SelectedItems.Count > 0)
				{
					this.GaldaRelServices.FireGoToMedicationModule(this.m_ocxMedRenewalArchiveGrid.SelectedItems[0].PatientId);
				}
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = true;
				ExceptionHandler.HandleException(ex);
			}
		}

		#region Show Items

		/// <summary>
		/// Handles both filter items; the handlers are detached while saving and refreshing, and
		/// the previous state is restored in finally, even when an error is handled.
		/// </summary>
		private void ShowItems_CheckedChanged(object sender, EventArgs e)
		{
			if (DesignMode) return;

			bool enabled = ShowItemsEventsEnabled;
			ShowItemsEventsEnabled = false;
			try
			{
				SaveSettings();

				RefreshData();
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
			finally
			{
				ShowItemsEventsEnabled = enabled;
			}
		}

		private void LoadSettings()
		{
			// Detaching the handlers first stops the Checked assignments below from running
			// ShowItems_CheckedChanged, which would save the preferences straight back and
			// refresh.
			bool enabled = ShowItemsEventsEnabled; ShowItemsEventsEnabled = false;
			try
			{
				string value;

				value = Session.CurrentUserPreferences.GetItem("GaldaRel",
					Session.CurrentUser.LoginId, "RxInboxArchieve/Include Read Items");
				bool state;
				// A missing or non-boolean stored value leaves the item at its designer default of
				// checked; both keys must match the ones SaveSettings writes.
				if (bool.TryParse(value, out state))
					m_mnuShowReadItems.Checked = state;

				value = Session.CurrentUserPreferences.GetItem("GaldaRel",
					Session.CurrentUser.LoginId, "RxInboxArchieve/Include Replied-To Items");
				if (bool.TryParse(value, out state))
					m_mnuShowRepliedToItems.Checked = state;
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
			finally { ShowItemsEventsEnabled = enabled; }
		}

		/// <summary>
		/// Both values are stored as bool.ToString(), which bool.TryParse in LoadSettings reads
		/// back; the preferences are then saved through a fresh connection.
		/// </summary>
		private void SaveSettings()
		{
			bool enabled = ShowItemsEventsEnabled; ShowItemsEventsEnabled = false;
			try
			{
				// Options
				Session.CurrentUserPreferences.SetItem("GaldaRel",
					Session.CurrentUser.LoginId, "RxInboxArchieve/Include Read Items", this.m_mnuShowReadItems.Checked.ToString(), Session.CurrentUserId);
				Session.CurrentUserPreferences.SetItem("GaldaRel",
					Session.CurrentUser.LoginId, "RxInboxArchieve/Include Replied-To Items", this.m_mnuShowRepliedToItems.Checked.ToString(), Session.CurrentUserId);

				// Save
				using (var connection = new ClientDatabaseConnection()) Session.CurrentUserPreferences.Save(connection, Session.CurrentUser);
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
			finally { ShowItemsEventsEnabled = enabled; }
		}

		private bool m_ShowItemsEventsEnabled;
		/// <summary>
		/// Handlers are attached or detached only when the value actually changes, so repeated sets
		/// never add one twice; the save-and-restore pattern in the callers relies on this.
		/// </summary>
		private bool ShowItemsEventsEnabled
		{
			get { return m_ShowItemsEventsEnabled; }
			set
			{
				if (value != m_ShowItemsEventsEnabled)
				{
					m_ShowItemsEventsEnabled = value;
					if (value)
					{
						m_mnuShowReadItems.CheckedChanged += new System.EventHandler(ShowItems_CheckedChanged);
						m_mnuShowRepliedToItems.CheckedChanged += new System.EventHandler(ShowItems_CheckedChanged);
					}
					else
					{
						m_mnuShowReadItems.CheckedChanged -= new System.EventHandler(ShowItems_CheckedChanged);
						m_mnuShowRepliedToItems.CheckedChanged -= new System.EventHandler(ShowItems_CheckedChanged);
					}
				}
			}
		}

		#endregion Show Items

		#region Form designer

		/// <summary>
		/// Forwards inbox selection to the grid and discards any exception it throws.
		/// </summary>
		public override void FireOnInboxSelected()
		{
			try
			{
				this.m_ocxMedRenewalArchiveGrid.FireOnInboxSelected();
			}
			catch (Exception) { }
		}
		#endregion Form designer
	}
}
