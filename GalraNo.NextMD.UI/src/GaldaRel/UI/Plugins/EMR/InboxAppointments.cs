/*
 * Shows the current user's appointment requests for the current practice in a grid inside an inbox
 * plugin, and acts on them from a context menu or from the inbox host's commands. PopulateGrid
 * fetches the requests, adds online evaluation requests when that proxy is configured, filters the
 * list by the three "Include ..." menu checkboxes and hands the collection to the grid. Those
 * checkboxes are stored as user preferences: LoadSettings applies them on the first Activate, and
 * any later change saves them and reloads the grid. Activate and Deactivate recall and save the
 * grid layout per user id. Open, Delete, Forward, Send Task and the chart actions work on the
 * grid's selected requests, checking first for restricted items. Several boolean properties attach
 * or detach event handlers only when their value changes, and callers switch them off around work
 * that would otherwise re-enter those handlers.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using Infragistics.Win;
using GalraNo.GaldaRel.Appointments;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Security;

using GalraNo.GaldaRel.Audit;
using GalraNo.GaldaRel.UI.Contracts;
using GalraNo.GaldaRel.UI.Plugins;
using GalraNo.GaldaRel.UI.Plugins.EMR;


namespace GalraNo.GaldaRel.UI.Plugins.EMR
{
	partial class InboxAppointments : InboxPluginBase, IServiceConsumer, IServiceProvider
	{
        #region --- Members ---
        private const string LVGROUP_WITHOUT = "m_lvgProvidersWithout";
        private const string LVGROUP_WITH = "m_lvgProvidersWith";
        /// <summary>
        /// Set to true in the constructor. The two event callbacks clear it while they refresh and
        /// put the earlier value back afterwards.
        /// </summary>
        private Boolean m_AutoRefreshEnabled;
        /// <summary>
        /// The collection most recently built by PopulateGrid. It is also handed to the grid, so
        /// after a refresh both refer to the same object.
        /// </summary>
        private GaldaRelAppointmentRequestCollection m_Data = null;
        /// <summary>
        /// True until the first Activate has loaded the filter preferences, recalled the grid
        /// layout and filled the grid. It then stays false, so those steps run only once per
        /// instance.
        /// </summary>
        private Boolean m_FirstActivation;
        /// <summary>
        /// Backing field for GridEventsEnabled. It records whether the double-click handler is
        /// currently attached to the grid.
        /// </summary>
        private Boolean m_GridEventsEnabled;        
        /// <summary>
        /// Backing field for RefreshMenuEnabled. It records whether the click handler is currently
        /// attached to the "Refresh Now" item.
        /// </summary>
        private Boolean m_RefreshMenuEnabled;
        /// <summary>
        /// Set through the explicit IServiceConsumer property. GetService falls back to it when the
        /// base class cannot supply a service.
        /// </summary>
        private IServiceProvider m_ServiceProvider;
        /// <summary>
        /// Backing field for ShowItemsEventsEnabled. It records whether ShowItems_CheckedChanged is
        /// attached to the three filter items.
        /// </summary>
        private Boolean m_ShowItemsEventsEnabled;
        #endregion

        #region --- Events ---
        /// <summary>
        /// Fires whenever the data that the plugin is currently looking at needs to be refreshed
        /// </summary>
        public event InboxPluginBaseRefreshEvent OnDataRefresh;
        #endregion

        #region --- Construction ---
        /// <summary>
        /// Initializes a new instance of the InboxAppointments class
        /// </summary>
        public InboxAppointments()
		{
			// This must run first, because the grid and the menu items used below are created
			// here.
			InitializeComponent();
            m_AutoRefreshEnabled = true;            
            m_FirstActivation = true;
            // Relays the grid's refresh notice through this control's own OnDataRefresh event, so
            // listeners don't need access to the grid.
            m_ocxApptRequestGrid.OnDataRefresh += m_ocxApptRequestGrid_OnDataRefresh;

            // The designer has already set the initial Checked values by this point. Attaching the
            // CheckedChanged handlers only now means those designer defaults do not trigger a save
            // of preferences or a reload.
            ShowItemsEventsEnabled = true;
		}
        #endregion

        #region --- Methods ---
        /// <summary>
        /// Handles the OnRefresh event of the child grid
        /// </summary>
        private void m_ocxApptRequestGrid_OnDataRefresh()
        {
            //Forward the OnDataRefresh event to our subscribers
            if (OnDataRefresh != null)
            {
                // The null check above skips the call when nobody has subscribed.
                OnDataRefresh();
            }
        }
        
        protected override void OnLoad(EventArgs e)
        {
            try
            {
                // The base load runs before the design-mode exit, so designer hosting still gets
                // the normal base behaviour.
                base.OnLoad(e);
                if (this.DesignMode) return;

                // This subscription is made once per load. It is separate from the opened-request
                // subscription, which Activate and Deactivate manage.
                GaldaRelEvents.AppointmentRequestHandled.Subscribe(AppointmentRequestHandled);

                if (this.GaldaRelServices.HostApplication == GaldaRelServices.HostApplicationType.EPM)
                {
                    // Under the EPM host, the "new encounter" and "send task" items are hidden for
                    // the life of the control. The context-menu opening handler changes only their
                    // Enabled state.
                    m_mnuAddToNewEncounter.Visible =
                    m_mnuSendTaskTo.Visible =
                        false;
                }
            }
            catch (Exception ex)
            {
                // ShowGUI is a static switch read by the exception handler. Here it is set to
                // false before reporting, and it keeps that value after this handler returns.
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }        

        public void PopulateWithData()
        {
            try
            {
                if (this.DesignMode) return;

                // Resetting the backing field to false makes the property setter see a change from
                // false to true, so the setter attaches the double-click handler whatever the
                // field held before.
                m_GridEventsEnabled = false;
                this.GridEventsEnabled = true;

                // Uses the same reset-then-set step so that the "Refresh Now" click handler is
                // attached.
                m_RefreshMenuEnabled = false;
                this.RefreshMenuEnabled = true;
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// The grid layout is saved before base.OnHandleDestroyed runs, while the grid can still be
        /// read. An exception during the save is reported and skips the base call.
        /// </summary>
        protected override void OnHandleDestroyed(EventArgs e)
        {
            try
            {
                if (this.DesignMode) return;
                int iCurrentUser;
                // The layout is keyed by the numeric user id. For example, "42" saves under 42,
                // while a null or non-numeric id makes TryParse fail and saves under -1.
                if (Int32.TryParse(Session.CurrentUserId, out iCurrentUser))
                {
                    m_ocxApptRequestGrid.SaveGridSettings(iCurrentUser);
                }
                else
                {
                    m_ocxApptRequestGrid.SaveGridSettings(-1);
                }
                base.OnHandleDestroyed(e);
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Refreshes the inbox when an appointment request has been handled
        /// </summary>
        private void AppointmentRequestHandled(object sender, AppointmentEventArgs e)
        {
            // The auto-refresh flag is saved and cleared while the grid reloads. The finally block
            // restores the saved value even if the reload throws.
            Boolean bAutoRefreshEnabled = m_AutoRefreshEnabled;
            m_AutoRefreshEnabled = false;
            try
            {
                OnAutoRefresh();                
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
            finally
            {
                m_AutoRefreshEnabled = bAutoRefreshEnabled;
            }
        }

        /// <summary>
        /// Builds a label of the form "name (total)" by adding up Count over every overview in the
        /// collection. For example, counts 2 and 3 under the name "Clinic" give "Clinic (5)". An
        /// empty collection makes item[0] throw; the catch reports the error and the method returns
        /// an empty string.
        /// </summary>
        private string BuildItemText(GaldaRelApptReqOverviewCollection item)
        {

            try
            {
                int iTotalCount = 0;

                foreach (GaldaRelApptReqOverview galdaRelApptReqOverview in item)
                {
                    iTotalCount += galdaRelApptReqOverview.Count;
                }

                return item[0].OnlineIdName + " (" + iTotalCount + ")";
            }
            catch (System.Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }

            return string.Empty;
        }

        private void m_ocxApptRequestGrid_ItemsDoubleClick(object sender, ApptRequestGridEventArgs e)
        {
            try
            {
                if (this.DesignMode) return;
                // Only the first request in the double-click event arguments is used, even if the
                // event carries more than one.
                GaldaRelAppointmentRequest request = (GaldaRelAppointmentRequest)e.AppointmentRequests[0];
                if (RestrictedItemsFound(request, false))
                {
                    // For a restricted request the user is offered the forward dialog instead of
                    // the request being opened. ForwardMessage then acts on the grid's first
                    // selected item.
                    if (ForwardRestrictedItem()) ForwardMessage();                    
                }
                else
                {
                    // For a request that is not restricted, the id is passed to the services layer
                    // to handle.
                    GaldaRelServices.HandleAppointmentRequest(request.Id);
                }
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Populates the grid with data from the database
        /// </summary>
        private void PopulateGrid()
        {
            try
            {
                if (this.DesignMode) return;
                // The connection is open only while the data is fetched and filtered. The step
                // that swaps the data into the grid runs after the connection is disposed.
                using (ClientDatabaseConnection cnDatabase = new ClientDatabaseConnection())
                {
                    // Before a new collection is fetched, the previous one is disposed, but only
                    // when it holds at least one item.
                    if ((m_Data != null) && (m_Data.Count > 0))
                    {
                        m_Data.Dispose();
                    }
                    // Only Pending, Booked and Canceled statuses are requested, for the current
                    // practice and the current user.
                    m_Data = GaldaRelAppointmentRequestCollection.GetByPracticeAndUser(
                        cnDatabase, 
                        Session.CurrentPractice.PracticeId, 
                        Session.CurrentUser.Id, 
                        new AppointmentStatuses[] {AppointmentStatuses.Pending, AppointmentStatuses.Booked, AppointmentStatuses.Canceled});

                    //*************
                    // Fetch online evaluation requests
                    //*************
                    if (GaldaRelServices.JALNOTIAProxy.IsConfigured)
                    {
                        // Evaluation requests are added to the same collection, so the three
                        // filters below apply to them too.
                        m_Data.AddRange(GaldaRelServices.JALNOTIAProxy.FetchEvaluationRequests(Session.CurrentPracticeEmrId, Session.CurrentUserId));
                    }

                    //*************
                    // Filter out read requests
                    //*************
                    if (!m_mnuShowReadItems.Checked)
                    {
                        // The index moves forward only when an item is kept, because RemoveAt
                        // shifts the next item into the same index. For example, with [readA,
                        // readB, C]: at i=0 readA is removed, leaving [readB, C]; at i=0 readB is
                        // removed, leaving [C]; at i=0 C is kept; at i=1 the loop ends.
                        for (int i = 0; i < m_Data.Count; )
                        {
                            // A request counts as read when ReadWhen has a value. Booked requests
                            // are kept even when they have been read.
                            if (m_Data[i].ReadWhen.HasValue && m_Data[i].Status != AppointmentStatuses.Booked)
                            {
                                m_Data.RemoveAt(i);
                            }
                            else
                            {
                                i++;
                            }
                        }
                    }

                    //*************
                    // Filter out appoitnment requests which have been answered
                    //*************
                    if (!m_mnuShowRepliedToItems.Checked)
                    {
                        for (int i = 0; i < m_Data.Count; )
                        {
                            // Removes requests whose status is Answered.
                            if (m_Data[i].Status == AppointmentStatuses.Answered && m_Data[i].Status != AppointmentStatuses.Booked)
                            {
                                m_Data.RemoveAt(i);
                            }
                            else
                            {
                                i++;
                            }
                        }
                    }
                    //*************
                    // Filter out cancelled appoitnment requests
                    //*************
                    if (!m_mnuShowCancelledItems.Checked)
                    {
                        for (int i = 0; i < m_Data.Count; )
                        {
                            // Removes requests whose status is Canceled. The "Include Cancelled
                            // Items" item starts unchecked in the designer, so these are hidden
                            // unless a saved preference says otherwise.
                            if (m_Data[i].Status == AppointmentStatuses.Canceled)
                            {
                                m_Data.RemoveAt(i);
                            }
                            else
                            {
                                i++;
                            }
                        }
                    }
                }
                //*************
                // Pull the data into the grid
                //*************
                GaldaRelAppointmentRequestCollection data = m_ocxApptRequestGrid.Data;
                // The grid receives the new collection before the one it held before is disposed,
                // so it is never left pointing at a disposed collection.
                m_ocxApptRequestGrid.Data = m_Data;
                if (data != null)
                {
                    data.Dispose();
                }
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }
        #endregion

        #region --- IAutoRefresh ---    
        /// <summary>
        /// Called by the inbox's auto-refresh and by the two appointment event callbacks. It simply
        /// reloads the grid.
        /// </summary>
        public override void OnAutoRefresh()
        {
            if (this.DesignMode) return;
            PopulateGrid();
        }
        #endregion

        #region --- IServiceProvider ---
        /// <summary>
        /// Services are looked up in the base class first. The injected provider is asked only when
        /// the base returns null, so a service offered by the base always takes precedence.
        /// </summary>
        protected override object GetService(Type service)
        {
            object o = base.GetService(service);
            if (o == null && m_ServiceProvider != null)
            {
                o = m_ServiceProvider.GetService(service);
            }
            return o;
        }
        #endregion

        #region --- IServiceConsumer ---
        /// <summary>
        /// Lets a host inject the fallback service provider that GetService uses.
        /// </summary>
        IServiceProvider IServiceConsumer.ServiceProvider
        {
            get
            {
                return m_ServiceProvider;
            }
            set
            {
                m_ServiceProvider = value;
            }
        }
        #endregion

        #region --- IServiceProvider ---
        /// <summary>
        /// The explicit interface method sends every call to the protected override, so both ways
        /// of asking for a service follow the same lookup order.
        /// </summary>
        object IServiceProvider.GetService(Type serviceType)
        {
            return GetService(serviceType);
        }
        #endregion

        #region --- Events/Callbacks ---

        /// <summary>
        /// Attached only while RefreshMenuEnabled is true. Its F5 shortcut is set in the designer.
        /// </summary>
        private void m_mnuRefreshNow_Click(object sender, EventArgs e)
        {
            PopulateGrid();
        }

        private void m_mnuOpen_Click(object sender, EventArgs e)
        {
            try
            {
                if (this.DesignMode) return;
                if (m_ocxApptRequestGrid.SelectedItems.Count > 0)
                {
                    // The selection is read once and that same collection is used for the
                    // restricted check and for filling the queue.
                    GaldaRelAppointmentRequestCollection selectedItems = m_ocxApptRequestGrid.SelectedItems;
                    if (RestrictedItemsFound(selectedItems, false))
                    {
                        if (ForwardRestrictedItem()) ForwardMessage();                        
                    }
                    else
                    {
                        // The form is created through the plugin's factory, and every selected
                        // request is queued into that one form.
                        frmAppointmentRequest frm = ((IGaldaRelFactory)this).CreateInstance<frmAppointmentRequest>();
                        // Ids are added from the last selected item back to the first. For
                        // example, a selection [r1, r2, r3] is queued as r3, r2, r1.
                        for (int i = selectedItems.Count - 1; i >= 0; i--)
                        {
                            frm.AppointmentQueue.Add(selectedItems[i].Id);
                        }
                        GaldaRelServices.ShowForm(frm);
                    }
                }
            }
            catch (Exception ex)
            {
                // The handlers that respond directly to a user's menu click set ShowGUI to true
                // before reporting. Background paths set it to false.
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }

        private void m_Menu_Opening(object sender, CancelEventArgs e)
        {
            try
            {
                if (this.DesignMode) return;
                //*************
                // Populate the "Add to Chart" menu
                //*************
                m_mnuAddToChart.CurrentUser = Session.CurrentUser;
                // The submenu is given the current session's user, practice, enterprise, provider
                // and location each time the menu opens, so it always reflects the session at that
                // moment.
                m_mnuAddToChart.CurrentUserId = Session.CurrentUserId;
                m_mnuAddToChart.CurrentPracticeEmrId = Session.CurrentPracticeEmrId;
                m_mnuAddToChart.CurrentEnterpriseEmrId = Session.CurrentEnterpriseEmrId;
                m_mnuAddToChart.CurrentEmrProviderId = Session.CurrentEmrProviderId;
                m_mnuAddToChart.CurrentEmrLocationId = Session.CurrentEmrLocationId;
                // The submenu receives both the number of selected requests and the requests
                // themselves.
                m_mnuAddToChart.CustomizeMenu(m_ocxApptRequestGrid.SelectedItems.Count, m_ocxApptRequestGrid.SelectedItems.ToArray());
                m_mnuAddToChart.ShowUpdateOriginalEnc = true;
                // These settings are applied first on every opening. The checks below can then
                // disable or hide items depending on the selection, the host and restricted
                // status.
                m_mnuAddToChart.Enabled =
                m_mnuAddToEncounter.Visible = m_mnuAddToEncounter.Enabled =
                    true;

                //*************
                // Grey out items if there are not any selected items in the grid
                //*************
                if (m_ocxApptRequestGrid.SelectedItems.Count == 0)
                {
                    // With nothing selected, every action that needs a selection is disabled.
                    // Refresh, Forward and the filter checkboxes stay available.
                    m_mnuAddToExistingEncounter.Enabled =
                    m_mnuAddToNewEncounter.Enabled =
                    m_mnuOpen.Enabled =
                    m_mnuSendTaskTo.Enabled = 
                    m_mnuDelete.Enabled =
                        false;
                }
                else
                {
                    // Under the EPM host, adding to a new or existing encounter is disabled, and
                    // the submenu is told to hide its new-encounter entries.
                    if (this.GaldaRelServices.HostApplication == GaldaRelServices.HostApplicationType.EPM)
                    {
                        m_mnuAddToChart.ShowNewEncUnlocked=
                        m_mnuAddToChart.ShowNewEncLocked=
                        m_mnuAddToExistingEncounter.Enabled =
                        m_mnuAddToNewEncounter.Enabled =
                            false;
                    }
                    else
                    {
                        m_mnuAddToExistingEncounter.Enabled =
                        m_mnuAddToNewEncounter.Enabled =
                            true;
                    }
                    m_mnuOpen.Enabled =
                    m_mnuSendTaskTo.Enabled =
                    m_mnuDelete.Enabled =
                        true;

                    // If any selected request is restricted, all the add-to-chart entries are both
                    // hidden and disabled, whatever was set above.
                    if (RestrictedItemsFound(m_ocxApptRequestGrid.SelectedItems, false))
                    {
                        m_mnuAddToChart.Visible = m_mnuAddToChart.Enabled =
                        m_mnuAddToExistingEncounter.Visible = m_mnuAddToExistingEncounter.Enabled =
                        m_mnuAddToEncounter.Visible = m_mnuAddToEncounter.Enabled =
                        m_mnuAddToNewEncounter.Visible = m_mnuAddToNewEncounter.Enabled =
                            false;
                    }
                }
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }

        private void m_mnuAddToNewEncounter_Click(object sender, EventArgs e)
        {
            if (this.DesignMode) return;
            AddSelectedToNewEncounter();
        }

        /// <summary>
        /// Shows one encounter-picker dialog per selected request. OK adds that request to the
        /// chosen encounter. Any other result stops the loop, and requests added before that point
        /// stay added.
        /// </summary>
        private void m_mnuAddToExistingEncounter_Click(object sender, EventArgs e)
        {
            if (this.DesignMode) return;
            try
            {
                //*************
                // Verify that there are selected items
                //*************
                if (m_ocxApptRequestGrid.SelectedItems.Count > 0)
                {
                    // Restricted selections stop the whole action before any dialog is shown. This
                    // path passes true as the second argument.
                    if (RestrictedItemsFound(m_ocxApptRequestGrid.SelectedItems, true))
                        return;
                    // One connection is opened for the whole loop and shared by every
                    // AddApptRequest call.
                    using (ClientDatabaseConnection cnDatabase = new ClientDatabaseConnection())
                    {
                        foreach (GaldaRelAppointmentRequest galdaRelAppointmentRequest in m_ocxApptRequestGrid.SelectedItems)
                        {
                            using (frmAddMsgToEncounter frm = ((IGaldaRelFactory)this).CreateInstance<frmAddMsgToEncounter>())
                            {
                                frm.PatientId = galdaRelAppointmentRequest.PatientId;
                                frm.PracticeId = galdaRelAppointmentRequest.EmrPracticeId;
                                // The dialog is shown modally and owned by the form that contains
                                // this control.
                                if (WinFormsUtility.ShowFormModal(frm, this.FindForm()) == DialogResult.OK)
                                {
                                    PatientChart.AddApptRequest(
                                        cnDatabase,
                                        Session.CurrentUser,
                                        frm.SelectedItem.Id,
                                        Session.CurrentEnterpriseEmrId,
                                        galdaRelAppointmentRequest);
                                }
                                else
                                {
                                    break;
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Adds each selected request to a new encounter, using the session's provider and
        /// location. The foreach runs inside the inner try, so an exception reports the error and
        /// skips any requests not yet processed.
        /// </summary>
        private void AddSelectedToNewEncounter()
        {
            if (m_ocxApptRequestGrid.SelectedItems.Count > 0)
            {
                if (RestrictedItemsFound(m_ocxApptRequestGrid.SelectedItems, true))
                    return;
                // The wait cursor is set, and Refresh repaints it before the blocking database
                // work starts. The outer finally restores the default cursor even after a reported
                // exception.
                this.Cursor = Cursors.WaitCursor;
                this.Refresh();
                try
                {
                    try
                    {
                        using (ClientDatabaseConnection cnDatabase = new ClientDatabaseConnection())
                        {
                            foreach (GaldaRelAppointmentRequest galdaRelAppointmentRequest in m_ocxApptRequestGrid.SelectedItems)
                            {
                                PatientChart.AddApptRequestToNewEncounter(
                                    cnDatabase, 
                                    Session.CurrentUser, 
                                    Session.CurrentEnterpriseEmrId,
                                    galdaRelAppointmentRequest,
                                    Session.CurrentEmrProviderId,
                                    Session.CurrentEmrLocationId);
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
                        GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
                    }
                }
                finally
                {
                    this.Cursor = Cursors.Default;
                }
            }

        }

        /// <summary>
        /// Runs each time the plugin becomes active. Preferences, grid layout and the first data
        /// load happen only on the first call.
        /// </summary>
        public override void Activate()
        {
            try
            {
                if (this.DesignMode) return;
                base.Activate();
                if (m_FirstActivation)
                {
                    // Filter preferences are applied before PopulateGrid below, so the first load
                    // already uses the saved filter states.
                    LoadSettings();
                    int iCurrentUser;
                    if (Int32.TryParse(Session.CurrentUserId, out iCurrentUser))
                    {
                        m_ocxApptRequestGrid.RecallGridSettings(iCurrentUser);
                    }
                    else
                    {
                        m_ocxApptRequestGrid.RecallGridSettings(-1);
                    }
                    // The flag is cleared before the load, so an exception during the load does
                    // not make a later activation repeat these steps.
                    m_FirstActivation = false;
                    PopulateGrid();
                }
                // The subscription is made on every activation and removed on every Deactivate.
                GaldaRelEvents.AppointmentRequestOpened.Subscribe(AppointmentRequestOpened);
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Saves the grid layout under the same user-id rule as OnHandleDestroyed, then stops
        /// listening for opened requests. This mirrors the subscription made in Activate.
        /// </summary>
        public override void Deactivate()
        {
            try
            {
                if (this.DesignMode) return;
                base.Deactivate();
                int iCurrentUser;
                if (Int32.TryParse(Session.CurrentUserId, out iCurrentUser))
                {
                    m_ocxApptRequestGrid.SaveGridSettings(iCurrentUser);
                }
                else
                {
                    m_ocxApptRequestGrid.SaveGridSettings(-1);
                }
                GaldaRelEvents.AppointmentRequestOpened.Unsubscribe(AppointmentRequestOpened);
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }

        private void AppointmentRequestOpened(object sender, AppointmentEventArgs e)
        {
            if (this.DesignMode) return;
            // Uses the same save, clear and restore of the auto-refresh flag as
            // AppointmentRequestHandled. Unlike that handler, it exits early in design mode.
            Boolean bAutoRefreshEnabled = m_AutoRefreshEnabled;
            m_AutoRefreshEnabled = false;
            try
            {
                OnAutoRefresh();
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
            finally
            {
                m_AutoRefreshEnabled = bAutoRefreshEnabled;
            }
        }
                
        private void m_mnuSendTaskTo_Click(object sender, EventArgs e)
        {
            try
            {
                SendSelectedTask();
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Opens the task-creation dialog once per selected request, passing that request's patient
        /// id, the fixed title and id string shown, the request's text and its restricted status. A
        /// Cancel result stops the loop, and tasks already created remain.
        /// </summary>
        private void SendSelectedTask()
        {
            try
            {
                //*************
                // Create a task for each selected request
                //*************
                foreach (GaldaRelAppointmentRequest galdaRelAppointmentRequest in m_ocxApptRequestGrid.SelectedItems)
                {
                    if (this.GaldaRelServices.CreateNewTask(
                            new String[] { galdaRelAppointmentRequest.PatientId }, 
                            "Appointment request",
                            "c1836f42-f079-4fc3-8167-83e621deb88d",
                            galdaRelAppointmentRequest.ToString(),
                            Session.IsRestrictedItem(galdaRelAppointmentRequest)) == DialogResult.Cancel)
                    {
                        break;
                    }
                }
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }

        private void m_mnuDelete_Click(object sender, EventArgs e)
        {
            try
            {
                DeleteSelectedItems();
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Builds a confirmation message, deletes the selected requests only if the user answers
        /// Yes, and reloads the grid whatever the answer.
        /// </summary>
        private void DeleteSelectedItems()
        {
            try
            {
                String sMsg = String.Empty;
                String sDevMsg = String.Empty;
                // A single selection gets a message naming the request's decoded reason. Any other
                // count gets the multi-item message.
                if (m_ocxApptRequestGrid.SelectedItems.Count == 1)
                {
                    sMsg = ((GaldaRelAppointmentRequest)m_ocxApptRequestGrid.SelectedItems[0]).HttpDecodedReason();
                    if (String.IsNullOrEmpty(sMsg))
                    {
                        // An empty or null reason is replaced by the placeholder string, so the
                        // quoted text is never blank.
                        sMsg = m_sNoRequestMsg.Value;
                    }
                    // For a restricted request, the restricted-item message replaces the formatted
                    // one, so the request's reason is not shown.
                    sMsg = Session.IsRestrictedItem(m_ocxApptRequestGrid.SelectedItems[0]) ?
                        m_sDeleteRestrictedMsg.Value : String.Format(m_sDeleteMsgSingle.Value, sMsg);
                    if (((GaldaRelAppointmentRequest)m_ocxApptRequestGrid.SelectedItems[0]).Status == AppointmentStatuses.Pending)
                    {
                        sDevMsg = "Please be aware that selected request has not been responded to.";
                    }
                }
                else
                {
                    foreach (GaldaRelAppointmentRequest appReq in m_ocxApptRequestGrid.SelectedItems)
                    {
                        // The warning is set if any selected request is still Pending. A later
                        // match overwrites it with the same text.
                        if (appReq.Status == AppointmentStatuses.Pending)
                        {
                            sDevMsg = "Please be aware that some of the selected requests have not been responded to.";
                        }
                    }
                    // The count fills the placeholder. For example, three selected items give "Are
                    // you sure you want to delete 3 items?".
                    sMsg = String.Format(m_sDeleteMsgMulti.Value, m_ocxApptRequestGrid.SelectedItems.Count);
                }
                if (!String.IsNullOrEmpty(sDevMsg))
                {
                    // The pending warning is added on a new line after the main question.
                    sMsg = sMsg + "\r\n" + sDevMsg;
                }
                if (MessageBox.Show(sMsg, Properties.Resources.GalraNo, MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                {
                    using (ClientDatabaseConnection cnDatabase = new ClientDatabaseConnection())
                    {
                        GaldaRelAppointmentRequestCollection requests = m_ocxApptRequestGrid.SelectedItems;
                        if (requests != null)
                        {
                            // Every selected request is marked as deleted before DeleteSubset is
                            // called with the connection and the current user.
                            requests.MarkAllDeleted();
                            requests.DeleteSubset(cnDatabase, Session.CurrentUser);
                        }
                    }
                }
                PopulateGrid();
            }
            catch (Exception ex)
            {
                // This handler saves ShowGUI, reports with it set to false, then restores the
                // saved value, so the caller's setting is left as it was.
                bool _ShowGUI = GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = _ShowGUI;
            }
        }        

        #endregion

        #region --- Properties ---

        /// <summary>
        /// Allows toggling the events on and off for the grid
        /// </summary>
        private Boolean GridEventsEnabled
        {
            get
            {
                return m_GridEventsEnabled;
            }
            set
            {
                // In design mode the setter returns before storing the value, so the backing field
                // does not change.
                if (this.DesignMode) return;
                // The handler is added or removed only when the value changes, so setting the same
                // value twice does not attach it twice.
                if (value != m_GridEventsEnabled)
                {
                    if (value == true)
                    {
                        m_ocxApptRequestGrid.ItemsDoubleClick += new ApptRequestGridEventHandler(m_ocxApptRequestGrid_ItemsDoubleClick);
                    }
                    else
                    {
                        m_ocxApptRequestGrid.ItemsDoubleClick -= new ApptRequestGridEventHandler(m_ocxApptRequestGrid_ItemsDoubleClick);
                    }
                }
                m_GridEventsEnabled = value;
            }
        }

        /// <summary>
        /// Allows toggling the click event on and off for the "Refresh Now" menu item
        /// </summary>
        public Boolean RefreshMenuEnabled
        {
            get
            {
                return m_RefreshMenuEnabled;
            }
            set
            {
                // Adds or removes the click handler only when the value changes. Unlike
                // GridEventsEnabled, this setter has no design-mode check.
                if (value != m_RefreshMenuEnabled)
                {
                    if (value == true)
                    {
                        this.m_mnuRefreshNow.Click += new EventHandler(this.m_mnuRefreshNow_Click);
                    }
                    else
                    {
                        this.m_mnuRefreshNow.Click -= new EventHandler(this.m_mnuRefreshNow_Click);
                    }
                }
                m_RefreshMenuEnabled = value;
            }
        }

        public override int NumberUnreadItems
        {
            get
            {
                // The unread count is taken straight from the grid.
                return m_ocxApptRequestGrid.NumberUnreadItems;
            }
        }
        #endregion

        #region --- IInboxItemPluginCommands ---
        
        /// <summary>
        /// Delete command from the inbox host. It runs the same delete path as the menu item but
        /// reports errors with ShowGUI set to false.
        /// </summary>
        public override void Delete()
        {
            try
            {
                DeleteSelectedItems();
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }

        public override void CreateTaskItem()
        {
            try
            {
                SendSelectedTask();
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }

         /// <summary>
         /// The host's Add To Chart command always means adding to a new encounter.
         /// </summary>
         public override void AddToChart()
        {
            try
            {
                AddSelectedToNewEncounter();
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }

        public override void GoToChart()
        {
            try
            {
                if (m_ocxApptRequestGrid.SelectedItems.Count > 0)
                {
                    // Only the first selected request is checked for restriction and used to open
                    // the patient chart.
                    if (RestrictedItemsFound(m_ocxApptRequestGrid.SelectedItems[0], true))
                        return;
                    GaldaRelServices.FireGoToPatientChart(m_ocxApptRequestGrid.SelectedItems[0].PatientId);
                }
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Opens the selected requests
        /// </summary>
        public override void Open()
        {
            try
            {
                // The menu handler does not use its event arguments, so passing null is enough.
                m_mnuOpen_Click(this, null);
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }
        #endregion

        #region --- Menu ---

        /// <summary>
        /// Stops if the selection contains a restricted request. Otherwise it opens the chart of
        /// the first selected request with a non-empty patient id; if none has one, nothing
        /// happens.
        /// </summary>
        private void m_mnuGoToChart_Click(object sender, EventArgs e)
        {
            try
            {
                if (RestrictedItemsFound(m_ocxApptRequestGrid.SelectedItems, true))
                    return;
                foreach (GaldaRelAppointmentRequest req in m_ocxApptRequestGrid.SelectedItems)
                {
                    if (!String.IsNullOrEmpty(req.PatientId))
                    {
                        GaldaRelServices.FireGoToPatientChart(req.PatientId);
                        break;
                    }
                }
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }

        #endregion

        #region --- User Preferences ---

        /// <summary>
        /// Attaches or detaches ShowItems_CheckedChanged on all three filter items together, and
        /// only when the value changes.
        /// </summary>
        private bool ShowItemsEventsEnabled
        {
            get { return m_ShowItemsEventsEnabled; }
            set
            {
                if (value != m_ShowItemsEventsEnabled)
                {
                    m_ShowItemsEventsEnabled = value;
                    if (m_ShowItemsEventsEnabled)
                    {
                        m_mnuShowReadItems.CheckedChanged += new EventHandler(ShowItems_CheckedChanged);
                        m_mnuShowRepliedToItems.CheckedChanged += new EventHandler(ShowItems_CheckedChanged);
                        m_mnuShowCancelledItems.CheckedChanged += new EventHandler(ShowItems_CheckedChanged);
                    }
                    else
                    {
                        m_mnuShowReadItems.CheckedChanged -= new EventHandler(ShowItems_CheckedChanged);
                        m_mnuShowRepliedToItems.CheckedChanged -= new EventHandler(ShowItems_CheckedChanged);
                        m_mnuShowCancelledItems.CheckedChanged -= new EventHandler(ShowItems_CheckedChanged);
                    }
                }
            }
        }

        /// <summary>
        /// Applies the three saved filter preferences with the CheckedChanged handlers detached, so
        /// setting Checked here neither saves again nor reloads. The finally block restores the
        /// earlier handler state.
        /// </summary>
        private void LoadSettings()
        {
            String sSetting;
            Boolean bValue;
            Boolean bShowItemsEventsEnabled = ShowItemsEventsEnabled;
            ShowItemsEventsEnabled = false;
            try
            {
                try
                {
                    //*************
                    // Apply user preference to whether read items are to be shown in the inbox
                    //*************
                    sSetting = Session.CurrentUserPreferences.GetItem("GaldaRel", Session.CurrentUser.LoginId, "ApptInbox/Include Read Items");
                    // Boolean.TryParse ignores case, so "False" unchecks the item. A missing or
                    // unparsable value leaves the designer default: read and replied-to items on,
                    // cancelled items off.
                    if (Boolean.TryParse(sSetting, out bValue))
                    {
                        m_mnuShowReadItems.Checked = bValue;
                    }

                    //*************
                    // Apply user preference to whether replied-to items are to be shown in the inbox
                    //*************
                    sSetting = Session.CurrentUserPreferences.GetItem("GaldaRel", Session.CurrentUser.LoginId, "ApptInbox/Include Replied-To Items");
                    if (Boolean.TryParse(sSetting, out bValue))
                    {
                        m_mnuShowRepliedToItems.Checked = bValue;
                    }

                    //*************
                    // Apply user preference to whether cancelled items are to be shown in the inbox
                    //*************
                    sSetting = Session.CurrentUserPreferences.GetItem("GaldaRel", Session.CurrentUser.LoginId, "ApptInbox/Include Cancelled Items");
                    if (Boolean.TryParse(sSetting, out bValue))
                    {
                        m_mnuShowCancelledItems.Checked = bValue;
                    }
                }
                catch (Exception ex)
                {
                    GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                    GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
                }
            }
            finally
            {
                ShowItemsEventsEnabled = bShowItemsEventsEnabled;
            }
        }

        /// <summary>
        /// Writes the three filter states under the same keys LoadSettings reads, then commits all
        /// preferences in one Save call. Checked.ToString() writes "True" or "False", which
        /// LoadSettings can parse back.
        /// </summary>
        private void SaveSettings()
        {
            Boolean bShowItemsEventsEnabled = ShowItemsEventsEnabled;
            ShowItemsEventsEnabled = false;
            try
            {
                try
                {
                    //*************
                    // Save user preference to whether read items are to be shown in the inbox
                    //*************
                    Session.CurrentUserPreferences.SetItem("GaldaRel", Session.CurrentUser.LoginId, "ApptInbox/Include Read Items", m_mnuShowReadItems.Checked.ToString(), Session.CurrentUserId);

                    //*************
                    // Save user preference to whether replied-to items are to be shown in the inbox
                    //*************
                    Session.CurrentUserPreferences.SetItem("GaldaRel", Session.CurrentUser.LoginId, "ApptInbox/Include Replied-To Items", m_mnuShowRepliedToItems.Checked.ToString(), Session.CurrentUserId);

                    //*************
                    // Save user preference to whether cancelled items are to be shown in the inbox
                    //*************
                    Session.CurrentUserPreferences.SetItem("GaldaRel", Session.CurrentUser.LoginId, "ApptInbox/Include Cancelled Items", m_mnuShowCancelledItems.Checked.ToString(), Session.CurrentUserId);

                    //*************
                    // Commit the changes
                    //*************
                    using (ClientDatabaseConnection cnDatabase = new ClientDatabaseConnection())
                    {
                        // The preference changes are committed to the database only here. The
                        // SetItem calls above only set the values first.
                        Session.CurrentUserPreferences.Save(cnDatabase, Session.CurrentUser);
                    }
                }
                catch (Exception ex)
                {
                    GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                    GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);

                }
            }
            finally
            {
                ShowItemsEventsEnabled = bShowItemsEventsEnabled;
            }
        }

        /// <summary>
        /// Any filter checkbox change saves all three preferences and reloads the grid. Handlers
        /// are detached meanwhile, and SaveSettings detaches and restores them again inside this
        /// outer step.
        /// </summary>
        private void ShowItems_CheckedChanged(object sender, EventArgs e)
        {
            if (this.DesignMode) return;
            Boolean bShowItemsEventsEnabled = ShowItemsEventsEnabled;
            ShowItemsEventsEnabled = false;
            try
            {
                try
                {
                    SaveSettings();
                    PopulateGrid();
                }
                catch (Exception ex)
                {
                    GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                    GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
                }
            }
            finally
            {
                ShowItemsEventsEnabled = bShowItemsEventsEnabled;
            }
        }
        #endregion

        private void forwardToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // With nothing selected the click does nothing, so ForwardMessage always has a first
            // item to read on this path.
            if (m_ocxApptRequestGrid.SelectedItems.Count == 0) return;
            ForwardMessage();            
        }

        /// <summary>
        /// Forwards the first selected request to another user through a modal dialog, records a
        /// note about the forward, reassigns the request and marks it unread.
        /// </summary>
        private void ForwardMessage()
        {
            // This assumes at least one item is selected; the callers make sure of it.
            GaldaRelAppointmentRequest req = m_ocxApptRequestGrid.SelectedItems[0];            
            try
            {
                using (frmForwardItem frm = ((IGaldaRelFactory)this).CreateInstance<frmForwardItem>())
                {
                    // A null form from the factory ends the method before any notes are loaded.
                    if (frm == null) return;
                    // Notes are loaded from the database only when the request has none yet, so
                    // the dialog can show the full thread.
                    if (req.Notes == null)
                    {
                        using (ClientDatabaseConnection cnDatabase = new ClientDatabaseConnection())
                        {
                            req.LoadNotes(cnDatabase);
                        }
                    }
                    string description;
                    // For a restricted request the patient's name is left out of the description.
                    if (Session.IsRestrictedItem(req))
                        description = "Appointment request from restricted patient.";
                    else
                        description = string.Format("Appointment request from {0}.", req.PatientLastName + " " + req.PatientFirstName);
                    frm.ItemDescription = description;
                    frm.ItemId = req.Id;
                    frm.Thread = req.Notes;
                    if (WinFormsUtility.ShowFormModal(frm) == DialogResult.OK)
                    {
                        GaldaRelObjectNote newNote = new GaldaRelObjectNote();
                        newNote.CreatedBy = Session.CurrentUser.Id;
                        newNote.CreatedByFirstName = Session.CurrentUser.Person.FirstName;
                        newNote.CreatedByLastName = Session.CurrentUser.Person.LastName;
                        // Both timestamps are taken from one UTC value, so the new note's created
                        // and modified times are equal.
                        newNote.CreateTimeStamp = DateTime.UtcNow;
                        newNote.IsDirty = true;
                        newNote.ModifiedBy = Session.CurrentUser.Id;
                        newNote.ModifyTimeStamp = newNote.CreateTimeStamp;
                        newNote.ObjectId = req.Id;
                        // The note names the recipient by name if one was chosen, otherwise by id,
                        // and otherwise uses a generic line.
                        if (!String.IsNullOrEmpty(frm.SelectedPrincipalName))
                        {
                            newNote.Text = string.Format("(Forwarded this item to user {0})", frm.SelectedPrincipalName); ;
                        }
                        else if (!String.IsNullOrEmpty(frm.SelectedPrincipal))
                        {
                            newNote.Text = string.Format("(Forwarded this item to user with Id {0})", frm.SelectedPrincipal);
                        }
                        else
                        {
                            newNote.Text = string.Format("(Forwarded this item)");
                        }
                        newNote.Type = GaldaRelObjectNoteTypes.Unspecified;

                        frm.NewNote = newNote;

                        // Update message: Assign it to principal that selected in Forward form
                        req.AssignedTo = frm.SelectedPrincipal;
                        req.AssignedToType = frm.SelectedPrincipalType;

                        // Mark the request as not read, as forwarded to other user
                        req.ReadWhen = null;
                        
                        using (ClientDatabaseConnection cnDatabase = new ClientDatabaseConnection())
                        {
                            // The note and the request are saved on the same connection inside one
                            // transactional block. Complete is reached only after both saves have
                            // succeeded.
                            using (TransactionalBlock tb = new TransactionalBlock(cnDatabase))
                            {
                                if (frm.NewNote != null)
                                {
                                    frm.NewNote.Save(cnDatabase, Session.CurrentUser);
                                }
                                req.Save(cnDatabase, Session.CurrentUser);
                                tb.Complete();
                            }
                        }                        
                    }
                }
            }
            catch (Exception ex)
            {
                // ShowGUI is set to true to report the error and then restored to its earlier
                // value, so the caller's setting is kept.
                bool showParentError = GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = showParentError;

            }
        }
        #region Inbox Actions

        public override void FireOnInboxSelected()
        {
            try
            {
                // Passes the inbox-selected notice on to the grid. Any exception it raises is
                // discarded without being reported.
                m_ocxApptRequestGrid.FireOnInboxSelected();
            }
            catch (Exception)
            {

            }

        }

        #endregion 
    }
}
