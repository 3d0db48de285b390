/*
 * Lists medication renewal requests in a grid and acts on the selected rows through the context
 * menu and the InboxPluginBase overrides: open, delete, forward, create a task, go to the chart,
 * or add to an encounter. RefreshData is the single load path. It reads the user's routing rules
 * and renewal transactions over a short-lived connection, prunes them in memory by the two
 * "Include" toggles, and assigns the result to the grid. Activation, auto-refresh, the Refresh
 * item, a toggle change and the global MedRenewalReqHandled event all trigger it. The first
 * Activate loads the saved toggles and grid layout before that load. Toggle handlers are attached
 * and detached only through ShowItemsEventsEnabled, so code that sets Checked does not start a
 * save and reload.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using Infragistics.Win.UltraWinGrid;
using GalraNo.GaldaRel.ComInterop;
using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Medications;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.UI.Properties;
using GalraNo.Core.ExceptionHandling;

namespace GalraNo.GaldaRel.UI.Plugins.EMR
{
	internal partial class InboxMedRenewals : InboxPluginBase
	{
		#region declarations

        /// <summary>
        /// True from construction until the first Activate finishes its one-time work (LoadSettings
        /// and RecallGridSettings). It is cleared only at the end of that block, so if an exception
        /// is thrown first, the work is retried on the next activation.
        /// </summary>
        private bool m_FirstActivation;
		/// <summary>
		/// Rebuilt on every RefreshData from the same connection that loads the transactions, and
		/// passed into the collection constructor.
		/// </summary>
		private UserRoutingRulesCollection m_RoutingRules = null;

		/// <summary>
		/// Backing field for ShowItemsEventsEnabled. It starts false, matching the state after
		/// InitializeComponent, where no CheckedChanged handlers are attached yet. The setter
		/// relies on it mirroring the real subscription state.
		/// </summary>
		private bool m_ShowItemsEventsEnabled = false;

		/// <summary>
		/// Raised whenever the grid raises its own OnDataRefresh; this control only relays it.
		/// </summary>
		public event InboxPluginBaseRefreshEvent OnDataRefresh;

		#endregion

		#region construction

		/// <summary>
		/// Wiring happens after InitializeComponent, so the designer's initial Checked = true on
		/// both toggles fires no handler. Enabling ShowItemsEventsEnabled last attaches the toggle
		/// handlers once.
		/// </summary>
		public InboxMedRenewals()
		{
			try
			{
				InitializeComponent();

				medRenewalRequestGrid1.ItemsDoubleClick += new MedRenewalRequestGrid.ItemEventHandler(m_ocxMedRenewalReqGrid_ItemDoubleClick);
                medRenewalRequestGrid1.OnDataRefresh += new GalraNo.GaldaRel.UI.Plugins.InboxPluginBaseRefreshEvent(medRenewalRequestGrid1_OnDataRefresh);

                GaldaRelEvents.MedRenewalReqHandled.Subscribe(MedRenewalReqHandled);
				m_FirstActivation = true;
                // The field is still false here, so the setter sees a change and adds both
                // CheckedChanged handlers.
                ShowItemsEventsEnabled = true;

            }
			catch (Exception ex)
			{
				// ExceptionHandler.ShowGUI is a shared static flag set just before each
				// HandleException call. User-initiated actions in this class set it true;
				// lifecycle and background paths such as this one set it false.
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
            }
		}

        #endregion

        #region Event Handlers

        /// <summary>
        /// Forwards the grid's refresh notification to this control's subscribers. The null check
        /// covers the case where nobody has subscribed.
        /// </summary>
        void medRenewalRequestGrid1_OnDataRefresh()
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

        /// <summary>
        /// Any handled renewal raised through GaldaRelEvents reloads the whole list; the event
        /// arguments are not examined.
        /// </summary>
        void MedRenewalReqHandled(object sender, MedRenewalEventArgs e)
        {
            try
            {
                if (DesignMode)
                    return;
                RefreshData();
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// The restriction check looks at the grid's whole selection, not at e.Items. A restricted
        /// selection is only offered for forwarding and never handled. Otherwise only e.Items[0] is
        /// passed to HandleMedRenewals, so with three rows in e.Items just the first is handled.
        /// </summary>
        private void m_ocxMedRenewalReqGrid_ItemDoubleClick(object sender, MedRenewalRequestGrid.ItemsEventArgs e)
        {
            try
            {
                if (DesignMode)
                    return;

                if (RestrictedItemsFound(medRenewalRequestGrid1.SelectedItems, false))
                {
                    if (ForwardRestrictedItem())
                        ForwardMessage();
                    return;
                }

                GaldaRelServices.HandleMedRenewals(e.Items[0].Id);
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
            }
        }
        #endregion

        #region Activate & Deactivate
        /// <summary>
        /// Runs in a set order. The base class activates first. Saved toggles are loaded before the
        /// first RefreshData so the first load is already filtered. The grid layout is recalled
        /// once, after data is present.
        /// </summary>
        public override void Activate()
        {

            try
            {
                base.Activate();
                if (DesignMode)
                    return;
                if (m_FirstActivation)
                    LoadSettings();
                RefreshData();
                if (m_FirstActivation)
                {
                    Int32 userId;
                    // Session.CurrentUserId is a string. When it does not parse as an integer,
                    // settings are keyed under -1; SaveGridSettings in Deactivate and
                    // OnHandleDestroyed uses the same fallback, so the same key is read and
                    // written.
                    if (Int32.TryParse(Session.CurrentUserId, out userId))
                        medRenewalRequestGrid1.RecallGridSettings(userId);
                    else
                        medRenewalRequestGrid1.RecallGridSettings(-1);
                    m_FirstActivation = false;
                }
                // Paired with the Unsubscribe in Deactivate, so single-row updates from
                // RequestOpened are received only while this plugin is active.
                GaldaRelEvents.MedRenewalOpened.Subscribe(RequestOpened);
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }

        public override void Deactivate()
        {
            try
            {
                // Persists the grid layout per user before dropping the MedRenewalOpened
                // subscription, using the same -1 fallback that Activate uses when recalling it.
                base.Deactivate();
                if (DesignMode)
                    return;
                Int32 userId;
                if (Int32.TryParse(Session.CurrentUserId, out userId))
                    medRenewalRequestGrid1.SaveGridSettings(userId);
                else
                    medRenewalRequestGrid1.SaveGridSettings(-1);
                GaldaRelEvents.MedRenewalOpened.Unsubscribe(RequestOpened);
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }

        }
        #endregion

        /// <summary>
        /// Updates only the row for the opened request via RefreshItem instead of reloading the
        /// whole collection.
        /// </summary>
        private void RequestOpened(object sender, MedRenewalEventArgs e)
        {
            try
            {
                medRenewalRequestGrid1.RefreshItem(e.Item);
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }
		/// <summary>
		/// Saves the grid layout again when the window handle goes away, with the same user-id
		/// fallback as Deactivate. DesignMode is checked after the base call so the base handling
		/// always runs.
		/// </summary>
		protected override void OnHandleDestroyed(EventArgs e)
		{
			try
			{
				base.OnHandleDestroyed(e);
				if (DesignMode)
					return;
                Int32 userId;
                if (Int32.TryParse(Session.CurrentUserId, out userId))
                  medRenewalRequestGrid1.SaveGridSettings(userId);
                else
                  medRenewalRequestGrid1.SaveGridSettings(-1);
			}
            
			catch (Exception ex)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
		}

		/// <summary>
		/// Timer-driven reload. Errors are reported with ShowGUI off, unlike RefreshData's own
		/// catch, which turns it on.
		/// </summary>
		public override void OnAutoRefresh()
		{
			try
			{
				base.OnAutoRefresh();
				if (DesignMode)
					return;
				RefreshData();
			}
			catch (Exception e)
			{
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(e);
            }
		}

		/// <summary>
		/// The connection is disposed as soon as the rules and the collection are loaded; the
		/// filters below work on the in-memory collection only. The two literal true flags are
		/// passed to the collection constructor unchanged.
		/// </summary>
		private void RefreshData()
		{
			if (DesignMode)
				return;
			try
			{
				MedRenewalTransCollection coll;
				using (ClientDatabaseConnection cnn = new ClientDatabaseConnection())
				{
					m_RoutingRules = new UserRoutingRulesCollection(cnn,
						Session.CurrentUserId,
						Session.CurrentPractice.Id,
						MessageCategories.MedRenewal);
					coll = new MedRenewalTransCollection(cnn, Session.CurrentUserId,
						Session.CurrentPractice.Id, m_RoutingRules, true, true);
				}

				// With "Include Read Items" off, this removes only items that were read and not
				// yet answered. Items with a response are left for the replied-to filter. Example:
				// A (read, no response), B (read, responded), C (unread). Only A is removed here;
				// B and C remain.
				if (!m_mnuShowReadItems.Checked)
				{
					// The index advances only when nothing is removed, because RemoveAt shifts the
					// next item into slot i. Incrementing after a removal would skip that item.
					for (int i = 0; i < coll.Count; )
					{
						if (coll[i].ReadWhen != null && coll[i].ResponseDate == null)
						{
							coll.RemoveAt(i);
							continue;
						}
						++i;
					}
				}

				// With "Include Replied-To Items" off, this removes every item that has a
				// ResponseDate, read or not. Continuing the example with both toggles off, only C
				// survives.
				if (!m_mnuShowRepliedToItems.Checked)
				{
                    for (int i = 0; i < coll.Count; )
                    {
                        if (coll[i].ResponseDate != null)
                        {
                            coll.RemoveAt(i);
                        }
                        else
                            ++i;
                    }
				}

				medRenewalRequestGrid1.Data = coll;
			}
			catch (Exception e)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(e);
                
            }
		}

		private void m_mnuRefresh_Click(object sender, EventArgs e)
		{
			try
			{
				if (DesignMode)
					return;
				RefreshData();
			}
			catch (Exception ex)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);

			}
		}


		/// <summary>
		/// Also reached from Open() with null event arguments, which this handler never reads. A
		/// restricted selection is diverted to the forward prompt, and nothing is opened.
		/// </summary>
		private void m_mnuOpen_Click(object sender, EventArgs e)
		{
			try
			{
				if (DesignMode)
					return;

				if (RestrictedItemsFound(medRenewalRequestGrid1.SelectedItems, false))
				{
					if (ForwardRestrictedItem())
						ForwardMessage();
					return;
				}

				// One frmMedicationRenewal is created per selected request. Each is given only the
				// request id and shown through ShowForm.
				foreach (MedicationRenewalTransaction tran
					in medRenewalRequestGrid1.SelectedItems)
				{
					frmMedicationRenewal frmMedRenewal = CreateInstance<frmMedicationRenewal>();
					// A null instance ends the whole method, so the remaining selected items are
					// not opened either.
					if (frmMedRenewal == null) return;
					frmMedRenewal.RequestId = tran.Id;
					ShowForm(frmMedRenewal);
                }
            }
			catch (Exception exc)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(exc);
			}
		}

		private void m_mnuAddToNewEncounter_Click(object sender, EventArgs e)
		{
			if (DesignMode)
				return;

			AddSelectedToNewEncounter();
		}

		/// <summary>
		/// Acts on the first selected item only, even when several rows are selected. It is reached
		/// from the hidden "New Encounter" menu item and from the AddToChart override.
		/// </summary>
		private void AddSelectedToNewEncounter()
		{
			if (medRenewalRequestGrid1.SelectedItems.Count > 0)
			{
				try
				{
					MedicationRenewalTransaction tran = medRenewalRequestGrid1.SelectedItems[0];
					if (RestrictedItemsFound(tran, true))
						return;

					using (ClientDatabaseConnection cnn = new ClientDatabaseConnection())
					{
						// PracticeId is overwritten with the EMR practice id on the in-memory
						// transaction before it is handed to AddMedRenewalToNewEncounter.
						tran.PracticeId = Session.CurrentPracticeEmrId;
						PatientChart.AddMedRenewalToNewEncounter(cnn, Session.CurrentUser, Session.CurrentEnterpriseEmrId,
							tran, Session.CurrentEmrProviderId, Session.CurrentEmrLocationId);
					}
					// Reloads after the add so the grid reflects whatever state the chart
					// operation changed.
					RefreshData();
				}
				catch (Exception exc)
				{
					GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
					GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(exc);
				}
			}
		}

		/// <summary>
		/// Runs on every menu open. It copies the current session context into the encounter
		/// submenu, whose properties the designer leaves null, and then sets item enablement from
		/// the selection count.
		/// </summary>
		private void m_Menu_Opening(object sender, System.ComponentModel.CancelEventArgs e)
		{
			try
			{
				if (DesignMode)
					return;
				m_mnuAddToChart.CurrentUser = Session.CurrentUser;
				m_mnuAddToChart.CurrentUserId = Session.CurrentUserId;
				m_mnuAddToChart.CurrentPracticeEmrId = Session.CurrentPracticeEmrId;
				m_mnuAddToChart.CurrentEnterpriseEmrId = Session.CurrentEnterpriseEmrId;
				m_mnuAddToChart.CurrentEmrProviderId = Session.CurrentEmrProviderId;
				m_mnuAddToChart.CurrentEmrLocationId = Session.CurrentEmrLocationId;
				m_mnuAddToChart.CustomizeMenu(medRenewalRequestGrid1.SelectedItems.Count, medRenewalRequestGrid1.SelectedItems.ToArray());
				// Set after CustomizeMenu so that this value wins over anything CustomizeMenu
				// chose.
				m_mnuAddToChart.ShowUpdateOriginalEnc = false;

				// Enablement by selection count: with 0 rows, Open, Existing, New, Send Task and
				// Delete are disabled; with 1 row, all five are enabled; with 2 or more, New
				// Encounter and Send Task are disabled and the rest enabled. Go To Chart and
				// Forward are not touched here.
				if (medRenewalRequestGrid1.SelectedItems.Count == 0)
				{
					m_mnuOpen.Enabled = false;
					m_mnuAddToExistingEncounter.Enabled = false;
					m_mnuAddToNewEncounter.Enabled = false;
					m_mnuSendTaskTo.Enabled = false;
					m_mnuDelete.Enabled = false;
				}
				else if (medRenewalRequestGrid1.SelectedItems.Count == 1)
				{
					m_mnuOpen.Enabled = true;
					m_mnuAddToExistingEncounter.Enabled = true;
					m_mnuAddToNewEncounter.Enabled = true;
					m_mnuSendTaskTo.Enabled = true;
					m_mnuDelete.Enabled = true;
				}
				else if (medRenewalRequestGrid1.SelectedItems.Count > 1)
				{
					m_mnuOpen.Enabled = true;
					m_mnuAddToExistingEncounter.Enabled = true;
					m_mnuAddToNewEncounter.Enabled = false;
					m_mnuSendTaskTo.Enabled = false;
					m_mnuDelete.Enabled = true;
				}
				// Only the first selected item is checked for restriction. The Count guard avoids
				// indexing an empty selection. A restricted first item hides the whole "Add To
				// Encounter" entry and its dropdown.
				bool isRestricted = medRenewalRequestGrid1.SelectedItems.Count > 0 && Session.IsRestrictedItem(medRenewalRequestGrid1.SelectedItems[0]);
				m_mnuAddToEncounter.Visible = m_mnuAddToChart.Visible = !isRestricted;



			}
			catch (Exception exc)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(exc);
			}


		}

		/// <summary>
		/// Uses the first selected item. The user picks an encounter for that patient in a modal
		/// dialog, and the item is added only on OK.
		/// </summary>
		private void m_mnuAddToExistingEncounter_Click(object sender, EventArgs e)
		{
			if (DesignMode)
				return;
			try
			{
				if (medRenewalRequestGrid1.SelectedItems.Count > 0)
				{
					MedicationRenewalTransaction tran = medRenewalRequestGrid1.SelectedItems[0];
					if (RestrictedItemsFound(tran, true))
						return;

					using (frmAddMsgToEncounter frm = CreateInstance<frmAddMsgToEncounter>())
					{
						frm.PatientId = tran.PatientId;
						frm.PracticeId = Session.CurrentPracticeEmrId;
						// PracticeId is set on the transaction before the dialog opens, so it is
						// changed in memory even when the user cancels.
						tran.PracticeId = Session.CurrentPracticeEmrId;
						if (frm.ShowFormModal() == DialogResult.OK)
						{  
                            using (ClientDatabaseConnection cnn = new ClientDatabaseConnection())
                            {
                                PatientChart.AddMedRenewal(cnn, Session.CurrentUser, frm.SelectedItem.Id,
                                    Session.CurrentEnterpriseEmrId, tran);
                            }
						}
					}
					// Runs whether the dialog was accepted or cancelled.
					RefreshData();
				}
			}
			catch (Exception exc)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(exc);
			}
		}

		private void m_mnuSendTaskTo_Click(object sender, EventArgs e)
		{
			SendSelectedTask();
		}

		/// <summary>
		/// Creates one task per selected item, each for its own patient, using the item's
		/// ToString(cnn) text as the description. That call needs the open connection, so the loop
		/// stays inside the using block. The restriction state is passed to CreateNewTask rather
		/// than blocking the task.
		/// </summary>
		private void SendSelectedTask()
		{
			try
			{
				using (ClientDatabaseConnection cnn = new ClientDatabaseConnection())
				{
					foreach (MedicationRenewalTransaction tran in medRenewalRequestGrid1.SelectedItems)
					{
						GaldaRelServices.CreateNewTask(new string[] { tran.PatientId },
							"Medication renewal",
							"977e81e6-3d29-4b6b-ad10-e57a9bd75981",
							tran.ToString(cnn), Session.IsRestrictedItem(tran));
					}
				}
			}
			catch (Exception exc)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(exc);
			}
		}

		private void m_mnuDelete_Click(object sender, EventArgs e)
		{
			DeleteSelectedItems();
		}

		/// <summary>
		/// Builds the prompt text from the selection. A single restricted item gets the generic
		/// restricted message without the patient's name. A single unrestricted item gets "{last},
		/// {first}". Otherwise the count is used, so 3 rows produce "Are you sure you want to
		/// delete 3 items?".
		/// </summary>
		private void DeleteSelectedItems()
		{
			string msg;
			if (medRenewalRequestGrid1.SelectedItems.Count == 1)
				msg = Session.IsRestrictedItem(medRenewalRequestGrid1.SelectedItems[0])
                    ? m_sDeleteRestrictedMsg.Value
					: string.Format(m_sDeleteSingleMsg.Value, medRenewalRequestGrid1.SelectedItems[0].PatientLastName,
						medRenewalRequestGrid1.SelectedItems[0].PatientFirstName);
			else
				msg = string.Format(m_sDeleteMultiMsg.Value, medRenewalRequestGrid1.SelectedItems.Count.ToString());


			if (MessageBox.Show(msg, Resources.GalraNo,
				MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
			{
				try
				{
					// Each transaction is flagged IsDeleted before DeleteSubset is called on the
					// selection, and the rows are removed from the grid only after that call
					// returns without throwing.
					using (ClientDatabaseConnection cnn = new ClientDatabaseConnection())
					{
						foreach (MedicationRenewalTransaction tran in medRenewalRequestGrid1.SelectedItems)
							tran.IsDeleted = true;
						medRenewalRequestGrid1.SelectedItems.DeleteSubset(cnn, Session.CurrentUser);
					}
					medRenewalRequestGrid1.Remove(medRenewalRequestGrid1.SelectedItems);
				}
				catch (Exception exc)
				{
					GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
					GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(exc);
				}
			}
		}

		#region InboxPluginBase Impelementation
		/// <summary>
		/// Comes straight from the grid, so it reflects the last collection assigned by RefreshData
		/// after filtering.
		/// </summary>
		public override int NumberUnreadItems
		{
			get
			{
				return medRenewalRequestGrid1.NumberUnread;
			}
		}

		/// <summary>
		/// The overrides below reuse the same methods as the context menu; AddToChart maps to the
		/// new-encounter path, not the existing-encounter dialog.
		/// </summary>
		public override void Delete()
		{
			DeleteSelectedItems();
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
		/// Same logic as m_mnuGoToChart_Click, but errors are reported with ShowGUI off. It opens
		/// the medication module for the first selected patient unless that item is reported
		/// restricted.
		/// </summary>
		public override void GoToChart()
		{
			try
			{
				if (medRenewalRequestGrid1.SelectedItems.Count > 0)
				{
					if (RestrictedItemsFound(medRenewalRequestGrid1.SelectedItems[0], true))
						return;
					GaldaRelServices.FireGoToMedicationModule(medRenewalRequestGrid1.SelectedItems[0].PatientId);
				}
			}
			catch (Exception exc)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(exc);
			}

		}

		/// <summary>
		/// Delegates to the menu handler, which has its own catch, so this outer catch sees only
		/// what escapes it.
		/// </summary>
		public override void Open()
		{
			try
			{
				m_mnuOpen_Click(this, null);
			}
			catch (Exception exc)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(exc);
			}
		}
		#endregion

		/// <summary>
		/// Opens the medication module for the first selected item's patient. It does nothing when
		/// nothing is selected or when RestrictedItemsFound reports the item.
		/// </summary>
		private void m_mnuGoToChart_Click(object sender, EventArgs e)
		{
			try
			{
				if (medRenewalRequestGrid1.SelectedItems.Count > 0)
				{
					if (RestrictedItemsFound(medRenewalRequestGrid1.SelectedItems[0], true))
						return;
					GaldaRelServices.FireGoToMedicationModule(medRenewalRequestGrid1.SelectedItems[0].PatientId);
				}
			}
			catch (Exception exc)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(exc);
			}
		}
		/// <summary>
		/// Detaches the toggle handlers while it saves and reloads, and restores the previous state
		/// in finally, so the handlers stay attached even when a step throws.
		/// </summary>
		private void ShowItems_CheckedChanged(object sender, EventArgs e)
		{
			if (DesignMode)
				return;
			bool showItemsEventsEnabled = ShowItemsEventsEnabled;
			ShowItemsEventsEnabled = false;
			try
			{
				SaveSettings();
				RefreshData();
			}
			catch (Exception exc)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(exc);
			}
			finally
			{
				ShowItemsEventsEnabled = showItemsEventsEnabled;
			}
		}

		/// <summary>
		/// Stored values are applied only when bool.TryParse succeeds. A missing or unparsable
		/// preference leaves the designer default (checked). Handlers are detached meanwhile so
		/// that setting Checked does not trigger SaveSettings and RefreshData; Activate refreshes
		/// afterwards anyway.
		/// </summary>
		private void LoadSettings()
		{
			string val;
			bool bVal;
			bool showItemsEventsEnabled = ShowItemsEventsEnabled;
			ShowItemsEventsEnabled = false;
			try
			{
				val = Session.CurrentUserPreferences.GetItem("GaldaRel", Session.CurrentUser.LoginId, "RxInbox/Include Read Items");
				if (bool.TryParse(val, out bVal))
					m_mnuShowReadItems.Checked = bVal;

				val = Session.CurrentUserPreferences.GetItem("GaldaRel", Session.CurrentUser.LoginId, "RxInbox/Include Replied-To Items");
				if (bool.TryParse(val, out bVal))
					m_mnuShowRepliedToItems.Checked = bVal;
			}
			catch (Exception exc)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(exc);
			}
			finally
			{
				ShowItemsEventsEnabled = showItemsEventsEnabled;
			}
		}

		/// <summary>
		/// Writes both toggles as bool.ToString() text ("True"/"False"), which bool.TryParse in
		/// LoadSettings reads back. The whole preferences object is then saved over a new
		/// connection.
		/// </summary>
		private void SaveSettings()
		{
			bool showItemsEventsEnabled = ShowItemsEventsEnabled;
			ShowItemsEventsEnabled = false;
			try
			{
				Session.CurrentUserPreferences.SetItem("GaldaRel", Session.CurrentUser.LoginId, "RxInbox/Include Read Items", m_mnuShowReadItems.Checked.ToString(), Session.CurrentUserId);
				Session.CurrentUserPreferences.SetItem("GaldaRel", Session.CurrentUser.LoginId, "RxInbox/Include Replied-To Items", m_mnuShowRepliedToItems.Checked.ToString(), Session.CurrentUserId);

				using (ClientDatabaseConnection cnn = new ClientDatabaseConnection())
				{
					Session.CurrentUserPreferences.Save(cnn, Session.CurrentUser);
				}
			}
			catch (Exception exc)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(exc);
			}
			finally
			{
				ShowItemsEventsEnabled = showItemsEventsEnabled;
			}
		}

		/// <summary>
		/// The setter acts only when the value changes, so handlers are added or removed at most
		/// once per transition. Callers save the old value and restore it, which keeps nested
		/// disable/restore pairs balanced.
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
						m_mnuShowReadItems.CheckedChanged += new EventHandler(ShowItems_CheckedChanged);
						m_mnuShowRepliedToItems.CheckedChanged += new EventHandler(ShowItems_CheckedChanged);
					}
					else
					{
						m_mnuShowReadItems.CheckedChanged -= ShowItems_CheckedChanged;
						m_mnuShowRepliedToItems.CheckedChanged -= ShowItems_CheckedChanged;
					}
				}
			}
		}

        private void forwardToolStripMenuItem_Click(object sender, EventArgs e)
        {
            ForwardMessage();
        }

        /// <summary>
        /// Forwards the first selected request. It loads children and notes when either is missing,
        /// shows the forward dialog, and on OK persists a note, the reassigned item and a chart
        /// entry in one TransactionalBlock.
        /// </summary>
        private void ForwardMessage()
        {
            try
            {
                MedicationRenewalTransaction mRT = medRenewalRequestGrid1.SelectedItems[0];
                using (frmForwardItem frm = CreateInstance<frmForwardItem>())
                {
                    if (frm == null)
                        return;
                    if (mRT.Notes == null || mRT.LineItems == null)//Trigger children loading
                    {
                        using (ClientDatabaseConnection cnn = new ClientDatabaseConnection())
                        {
                            mRT.LoadChildren(cnn);
                            mRT.LoadNotes(cnn);
                        }
                    }
                    string descr;
                    // A restricted item gets a description without the patient's name. Otherwise,
                    // with line items present, two line items give "Request for renewal of 2
                    // prescription(s) from {last}, {first}." The generic text is used when
                    // LineItems is still null.
                    if (Session.IsRestrictedItem(mRT))
                        descr = @"Request for renewal of prescription(s) of restricted patient.";
                    else if (mRT.LineItems != null)
                        descr =
                           string.Format(@"Request for renewal of {0} prescription(s) from {1}, {2}.",
                           mRT.LineItems.Count, mRT.PatientLastName, mRT.PatientFirstName);
                    else
                        descr = "Forwarding selected request for renewal";
                    frm.ItemDescription = descr;
                    frm.ItemId = mRT.Id;
                    frm.Thread = mRT.Notes;

                    if (frm.ShowFormModal() == DialogResult.OK)
                    {
                        // The note records the forward. Its text names the chosen principal when a
                        // display name is present, falls back to the principal id, and then to a
                        // bare "(Forwarded this item)". Create and modify stamps share one UTC
                        // value.
                        GaldaRelObjectNote newNote = new GaldaRelObjectNote();
                        newNote.CreatedBy = Session.CurrentUser.Id;
                        newNote.CreatedByFirstName = Session.CurrentUser.Person.FirstName;
                        newNote.CreatedByLastName = Session.CurrentUser.Person.LastName;
                        newNote.CreateTimeStamp = DateTime.UtcNow;
                        newNote.IsDirty = true;
                        newNote.ModifiedBy = Session.CurrentUser.Id;
                        newNote.ModifyTimeStamp = newNote.CreateTimeStamp;
                        newNote.ObjectId = mRT.Id;
                        if (!string.IsNullOrEmpty(frm.SelectedPrincipalName))
                            newNote.Text = string.Format("(Forwarded this item to user {0})", frm.SelectedPrincipalName);
                        else if (!string.IsNullOrEmpty(frm.SelectedPrincipal))
                            newNote.Text = string.Format("(Forwarded this item to user with Id {0})", frm.SelectedPrincipal);
                        else
                            newNote.Text = string.Format("(Forwarded this item)");
                        newNote.Type = GaldaRelObjectNoteTypes.Undetermined;

                        frm.NewNote = newNote;
                        mRT.AssignedTo = frm.SelectedPrincipal;
                        mRT.AssignedToType = frm.SelectedPrincipalType;

                        // Clearing ReadWhen means a forwarded item is treated as unread, so the
                        // read filter in RefreshData keeps it.
                        mRT.ReadWhen = null;

                        using (ClientDatabaseConnection cnn = new ClientDatabaseConnection())
                        {
                            // The note is saved before the item and the chart entry.
                            // trans.Complete() is the last call, after all three writes.
                            using (TransactionalBlock trans = new TransactionalBlock(cnn))
                            {
                                if (frm.NewNote != null)
                                    frm.NewNote.Save(cnn, Session.CurrentUser);
                                mRT.Save(cnn, Session.CurrentUser);
                                PatientChartManager mgr = new PatientChartManager(cnn);

                                // chart the current message
                                MedRenewalTransCollection coll = new MedRenewalTransCollection();
                                // The notes are sorted newest first before the item is wrapped in
                                // a one-element collection and charted as a forwarded item.
                                mRT.Notes.SortByCreateTimeStamp(System.ComponentModel.ListSortDirection.Descending);
                                coll.Add(mRT);
                                mgr.ChartMedRenewal(cnn, coll, AddToChartType.ForwardItem, string.Empty);

                                trans.Complete();
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // The previous ShowGUI value is restored after reporting, unlike the other
                // handlers, which leave their setting in place.
                bool prev = GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = prev;
            }

        }

        /// <summary>
        /// Passes the inbox selection notice to the grid; any exception from it is discarded
        /// without being reported.
        /// </summary>
        public override void FireOnInboxSelected()
        {
            try
            {
                medRenewalRequestGrid1.FireOnInboxSelected();
            }
            catch (Exception)
            {
            }
        }

    }

    
}
