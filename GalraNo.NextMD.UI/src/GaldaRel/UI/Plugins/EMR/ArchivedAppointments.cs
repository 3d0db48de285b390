/*
 * Shows deleted appointment requests and responses for the current practice and user in a grid,
 * with evaluation requests from the proxy added when it is configured. The first Activate recalls
 * grid settings and loads the grid. After that the grid reloads from the refresh menu, from
 * OnAutoRefresh, and from the request-handled and request-opened events. Open, double-click, chart
 * and encounter actions act on the grid selection, and each checks RestrictedItemsFound first.
 * Grid settings are saved on Deactivate and when the handle is destroyed, keyed by the numeric
 * user id or by -1. Service lookups try the base class first and then the injected provider.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.GaldaRel.Appointments;
using GalraNo.GaldaRel.Models;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.UI;
using GalraNo.Core.ExceptionHandling;
using GalraNo.GaldaRel.Managers;
using GalraNo.GaldaRel.Contracts;

namespace GalraNo.GaldaRel.UI.Plugins.EMR
{
    internal class ArchivedAppointments : InboxPluginBase, IServiceConsumer, IServiceProvider
    {
        #region Member variables

        private const string LVGROUP_WITHOUT = "m_lvgProvidersWithout";
        private const string LVGROUP_WITH = "m_lvgProvidersWith";
        /// <summary>
        /// Saved and cleared while an event-driven refresh runs, then restored in a finally block.
        /// </summary>
        private bool m_AutoRefreshEnabled;
        /// <summary>
        /// True until the first Activate, which recalls grid settings and does the initial load
        /// once.
        /// </summary>
        private bool m_FirstActivation;
        /// <summary>
        /// Tracks whether the grid double-click handler is attached, so GridEventsEnabled only adds
        /// or removes it when the value changes.
        /// </summary>
        private bool m_GridEventsEnabled;
        /// <summary>
        /// The collection currently bound to the grid; PopulateGrid replaces it on each reload.
        /// </summary>
        private GaldaRelAppointmentsCollection m_Data;
        /// <summary>
        /// Tracks whether the Refresh Now click handler is attached; it works the same way as
        /// m_GridEventsEnabled.
        /// </summary>
        private bool m_RefreshMenuEnabled;
        /// <summary>
        /// Fallback provider, set through IServiceConsumer, that GetService asks when the base
        /// class returns null.
        /// </summary>
        private IServiceProvider m_ServiceProvider;

        private IContainer components;
        private Panel m_pnlFormFill;
        private ocxApptArchiveGrid m_ocxApptRequestGrid;
        private ContextMenuStrip m_Menu;
        private ToolStripMenuItem m_mnuRefreshNow;
        private ToolStripMenuItem m_mnuAddToExistingEncounter;
        private ToolStripMenuItem m_mnuOpen;
        private ToolStripMenuItem m_mnuAddToNewEncounter;
        private LocalizableString m_sDeleteMsgSingle;
        private LocalizableString m_sDeleteMsgMulti;
        private LocalizableString m_sNoRequestMsg;
        private ToolStripMenuItem m_mnuGoToChart;
        private ToolStripSeparator toolStripSeparator1;
        private ToolStripMenuItem m_mnuShowReadItems;
        private ToolStripMenuItem m_mnuShowRepliedToItems;

        #endregion

        #region Constructor

        /// <summary>
        /// The grid is not loaded here; loading waits for the first Activate.
        /// </summary>
        public ArchivedAppointments()
        {
            InitializeComponent();

            m_AutoRefreshEnabled = true;
            m_FirstActivation = true;
        }

        #endregion

        #region Interface Implementation

        #region Event handler obligations

        public override event InboxPluginBaseRefreshEvent OnDataRefresh;

        /// <summary>
        /// Relays a grid refresh notification to this plugin's own OnDataRefresh subscribers; the
        /// null check skips raising the event when nobody is listening.
        /// </summary>
        private void m_ocxApptRequestGrid_OnDataRefresh()
        {
            if (OnDataRefresh != null)
            {
                OnDataRefresh();
            }
        }

        #endregion

        #region OnLoad

        protected override void OnLoad(EventArgs e)
        {
            try
            {
                base.OnLoad(e);

                if (DesignMode)
                {
                    return;
                }
                // Any handled appointment request triggers a grid reload through
                // AppointmentRequestHandled; this subscription is made once at load, not per
                // activation.
                GaldaRelEvents.AppointmentRequestHandled.Subscribe(AppointmentRequestHandled);

            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }

        }

        /// <summary>
        /// Wires the grid double-click and the Refresh Now click. Each backing field is reset to
        /// false first so its setter sees a false-to-true change and attaches the handler.
        /// </summary>
        public void PopulateWithData()
        {
            try
            {
                if (DesignMode)
                {
                    return;
                }
                m_GridEventsEnabled = false;
                GridEventsEnabled = true;
                m_RefreshMenuEnabled = false;
                RefreshMenuEnabled = true;
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        #endregion

        #region OnHandleDestroyed

        /// <summary>
        /// Persists grid layout when the control goes away, using the same key rule as Deactivate.
        /// </summary>
        protected override void OnHandleDestroyed(EventArgs e)
        {
            try
            {
                if (DesignMode)
                {
                    return;
                }
                int id;
                // Session.CurrentUserId is a string; a non-numeric value falls back to the key -1,
                // so the layout is still saved under a shared key.
                if (int.TryParse(Session.CurrentUserId, out id))
                {
                    m_ocxApptRequestGrid.SaveGridSettings(id);
                }
                else
                {
                    m_ocxApptRequestGrid.SaveGridSettings(-1);
                }

                base.OnHandleDestroyed(e);

            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }

        }

        #endregion

        /// <summary>
        /// Reloads the grid when another part of the program handles a request. The auto-refresh
        /// flag is cleared during the reload and restored in finally, even if the reload throws.
        /// </summary>
        private void AppointmentRequestHandled(object sender, AppointmentEventArgs e)
        {
            bool lastValue = m_AutoRefreshEnabled;
            m_AutoRefreshEnabled = false;
            try
            {
                OnAutoRefresh();

            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
            finally
            {
                m_AutoRefreshEnabled = lastValue;
            }
        }

        /// <summary>
        /// Builds a label from the first overview's OnlineIdName and the total of all Count values;
        /// counts 2 and 3 give "Name (5)". Any exception is passed to ExceptionHandler and the
        /// result is an empty string.
        /// </summary>
        private string BuildItemText(GaldaRelApptReqOverviewCollection item)
        {
            try
            {
                int num = 0;
                foreach (GaldaRelApptReqOverview overview in item)
                {
                    num += overview.Count;
                }
                return (item[0].OnlineIdName + " (" + num + ")");
            }
            catch (Exception exception)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exception);
            }
            return string.Empty;
        }

        private void m_ocxApptRequestGrid_ItemsDoubleClick(object sender, ApptArchiveGridEventArgs e)
        {
            try
            {
                if (DesignMode)
                {
                    return;
                }

                // Only the first item of the double-clicked set is used.
                GaldaRelAppointments item = e.AppointmentArchives[0];

                // Restricted items stop the action here; RestrictedItemsFound is called with true,
                // as everywhere else in this class.
                if (RestrictedItemsFound(item, true))
                {
                    return;
                }

                // Requests go to HandleAppointmentRequestDeleted; every other record type opens a
                // read-only response viewer that includes deleted records.
                if (item.RecordType == AppointmentRecordType.Request)
                {
                    this.GaldaRelServices.HandleAppointmentRequestDeleted(item.Id, true);
                }
                else
                {
                    frmAppointmentRequest form = ((IGaldaRelFactory)this).CreateInstance<frmAppointmentRequest>();
                    // The factory may return null, in which case nothing is shown.
                    if (form == null) { return; }
                    form.Mode = frmAppointmentRequest.Modes.ViewingResponse;
                    form.AppointmentQueue.Add(item.Id);
                    form.ShowDeleted = true;
                    form.SetReadOnlyDlg();
                    ShowForm(form);
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Reloads the deleted appointments inside one database connection, then swaps the new
        /// collection into the grid.
        /// </summary>
        private void PopulateGrid()
        {
            try
            {
                if (DesignMode)
                {
                    return;
                }

                using (ClientDatabaseConnection connection = new ClientDatabaseConnection())
                {
                    // The previous collection is disposed only when it exists and has items.
                    if (m_Data != null && m_Data.Count > 0)
                    {
                        m_Data.Dispose();
                    }

                    m_Data = GaldaRelAppointmentsCollection.GetDeletedByPracticeAndUser(connection, Session.CurrentPractice.PracticeId, ((NGWebObject)Session.CurrentUser).Id, new AppointmentStatuses[] { });
                    // Evaluation requests are appended only when the proxy reports it is
                    // configured; otherwise the grid shows database records alone.
                    if (this.GaldaRelServices.JALNOTIAProxy.IsConfigured)
                    {
                        m_Data.AddRange((GaldaRelAppointments[])this.GaldaRelServices.JALNOTIAProxy.FetchEvaluationRequests(Session.CurrentPracticeEmrId));
                    }
                }

                // The grid gets the new collection before the old one is disposed, so the grid is
                // never bound to a disposed collection.
                var oldData = m_ocxApptRequestGrid.Data;
                m_ocxApptRequestGrid.Data = m_Data;
                oldData.Dispose();
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }

        }
        #region OnAutoRefresh

        /// <summary>
        /// Invoked by the two appointment event handlers and available to callers outside this
        /// class; it does nothing in the designer.
        /// </summary>
        public override void OnAutoRefresh()
        {
            if (DesignMode)
            {
                return;
            }
            PopulateGrid();
        }
        #endregion

        /// <summary>
        /// The lookup order is the base class first, then m_ServiceProvider; the result is null
        /// when neither has the service.
        /// </summary>
        protected override object GetService(Type service)
        {
            object obj = base.GetService(service);
            if ((obj == null) && (m_ServiceProvider != null))
            {
                obj = m_ServiceProvider.GetService(service);
            }
            return obj;
        }

        #endregion

        #region IServiceConsumer Members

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

        #region IServiceProvider Members

        /// <summary>
        /// Explicit interface member that forwards to the protected override, so outside callers
        /// get the same two-step lookup.
        /// </summary>
        object IServiceProvider.GetService(Type serviceType)
        {
            return GetService(serviceType);
        }

        #endregion

        #region Event Handlers for Grid

        /// <summary>
        /// Attached and detached through RefreshMenuEnabled, not through the designer code.
        /// </summary>
        private void m_mnuRefreshNow_Click(object sender, EventArgs e)
        {
            PopulateGrid();
        }

        /// <summary>
        /// Opens all selected items in one read-only form, queued from the last selected to the
        /// first.
        /// </summary>
        private void m_mnuOpen_Click(object sender, EventArgs e)
        {
            try
            {
                if (DesignMode)
                {
                    return;
                }


                if (m_ocxApptRequestGrid.SelectedItems.Count > 0)
                {
                    if (RestrictedItemsFound(m_ocxApptRequestGrid.SelectedItems, true))
                    {
                        return;
                    }


                    // The selection is checked for restrictions as a whole before any id is
                    // queued.
                    GaldaRelAppointmentsCollection apptCol = m_ocxApptRequestGrid.SelectedItems;

                    frmAppointmentRequest form = new frmAppointmentRequest();
                    if (form != null) { ((IServiceConsumer)form).ServiceProvider = this.GaldaRelServices; }

                    for (int i = apptCol.Count - 1; i >= 0; i--)
                    {
                        // Any response in the selection switches the whole form to
                        // ViewingResponse; with requests only, the form keeps its own default
                        // mode.
                        if (apptCol[i].RecordType == AppointmentRecordType.Response)
                        {
                            form.Mode = frmAppointmentRequest.Modes.ViewingResponse;
                        }
                        form.AppointmentQueue.Add(apptCol[i].Id);
                    }
                    // The form is shown only if at least one id was queued.
                    if (form.AppointmentQueue.Count > 0)
                    {
                        form.ShowDeleted = true;
                        form.GaldaRelServices = this.GaldaRelServices;
                        form.SetReadOnlyDlg();
                        this.GaldaRelServices.ShowForm(form);
                    }

                }
            }
            catch (Exception ex)
            {
                // ShowGUI is set to true here, unlike most handlers in this class, which set it to
                // false.
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Enables Open only when exactly one row is selected; zero or several selected rows
        /// disable it. Open() and the double-click still allow other selections.
        /// </summary>
        private void m_Menu_Opening(object sender, CancelEventArgs e)
        {
            try
            {
                if (DesignMode)
                {
                    return;
                }

                if (m_ocxApptRequestGrid.SelectedItems.Count == 0)
                {
                    m_mnuOpen.Enabled = false;
                }
                else if (m_ocxApptRequestGrid.SelectedItems.Count == 1)
                {
                    m_mnuOpen.Enabled = true;
                }
                else if (m_ocxApptRequestGrid.SelectedItems.Count > 1)
                {
                    m_mnuOpen.Enabled = false;
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        #endregion

        #region Activate/Deactivate

        /// <summary>
        /// The base class is activated first. On the first activation only, saved grid settings are
        /// recalled before the initial PopulateGrid, so the loaded rows use the restored layout.
        /// </summary>
        public override void Activate()
        {
            try
            {
                if (DesignMode)
                {
                    return;
                }

                base.Activate();
                if (m_FirstActivation)
                {                    
                    int id;
                    if (int.TryParse(Session.CurrentUserId, out id))
                    { 
                        m_ocxApptRequestGrid.RecallGridSettings(id);
                    }
                    else
                    {
                        m_ocxApptRequestGrid.RecallGridSettings(-1);
                    }
                   
                    m_FirstActivation = false;
                    this.PopulateGrid();
                }
                // Subscribed on every activation and removed in Deactivate, so the reload on
                // request-opened events runs only while the plugin is active.
                GaldaRelEvents.AppointmentRequestOpened.Subscribe(AppointmentRequestOpened);
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }

        }

        /// <summary>
        /// Saves the grid layout under the same user-id key, or -1, that Activate used to recall
        /// it, then drops the request-opened subscription.
        /// </summary>
        public override void Deactivate()
        {
            try
            {
                if (DesignMode)
                {
                    return;
                }

                base.Deactivate();
                int id;
                if (int.TryParse(Session.CurrentUserId, out id))
                {
                    m_ocxApptRequestGrid.SaveGridSettings(id);
                }
                else
                {
                    m_ocxApptRequestGrid.SaveGridSettings(-1);
                }
                GaldaRelEvents.AppointmentRequestOpened.Unsubscribe(AppointmentRequestOpened);
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        #endregion

        /// <summary>
        /// Same reload pattern as AppointmentRequestHandled, plus a designer-mode guard.
        /// </summary>
        private void AppointmentRequestOpened(object sender, AppointmentEventArgs e)
        {
            if (DesignMode)
            {
                return;
            }
            bool lastValue = m_AutoRefreshEnabled;
            m_AutoRefreshEnabled = false;
            try
            {
                OnAutoRefresh();
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
            finally
            {
                m_AutoRefreshEnabled = lastValue;
            }
        }

        #region UI Logic

        /// <summary>
        /// Attaches the handler only on a false-to-true change and detaches it only on
        /// true-to-false; setting the same value again leaves the subscriptions as they are.
        /// </summary>
        private bool GridEventsEnabled
        {
            get { return m_GridEventsEnabled; }
            set
            {
                if (DesignMode)
                {
                    return;
                }
                if (value != m_GridEventsEnabled && value == true)
                {
                    this.m_ocxApptRequestGrid.ItemsDoubleClick += new ApptArchiveGridEventHandler(m_ocxApptRequestGrid_ItemsDoubleClick);
                }
                else if (value != m_GridEventsEnabled && value == false)
                {
                    this.m_ocxApptRequestGrid.ItemsDoubleClick -= new ApptArchiveGridEventHandler(m_ocxApptRequestGrid_ItemsDoubleClick);
                }
                m_GridEventsEnabled = value;
            }
        }
        /// <summary>
        /// Controls whether Refresh Now and its F5 shortcut do anything; the designer code leaves
        /// the item without a Click handler.
        /// </summary>
        public bool RefreshMenuEnabled
        {
            get { return m_RefreshMenuEnabled; }
            set
            {
                if (value != m_RefreshMenuEnabled && value == true)
                {
                    m_mnuRefreshNow.Click += new EventHandler(m_mnuRefreshNow_Click);
                }
                else if (value != m_RefreshMenuEnabled && value == false)
                {
                    m_mnuRefreshNow.Click -= new EventHandler(m_mnuRefreshNow_Click);
                }
                m_RefreshMenuEnabled = value;
            }
        }
        #endregion

        /// <summary>
        /// The unread count comes directly from the grid.
        /// </summary>
        public override int NumberUnreadItems
        {
            get { return m_ocxApptRequestGrid.NumberUnreadItems; }
        }

        /// <summary>
        /// Reuses the Open menu handler; that handler does not read its EventArgs, so passing null
        /// is harmless.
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

        /// <summary>
        /// Opens the chart of the first selected item's patient, but only after the whole selection
        /// passes the restriction check.
        /// </summary>
        public override void GoToChart()
        {
            try
            {
                if (m_ocxApptRequestGrid.SelectedItems.Count > 0)
                {

                    if (RestrictedItemsFound(m_ocxApptRequestGrid.SelectedItems, true))
                    {
                        return;
                    }

                    using (ClientDatabaseConnection connection = new ClientDatabaseConnection())
                    {
                        this.GaldaRelServices.FireGoToPatientChart(m_ocxApptRequestGrid.SelectedItems[0].PatientId);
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
        /// Adds every selected item to a new encounter; exceptions are handled here rather than
        /// passed to the caller.
        /// </summary>
        public override void AddToChart()
        {
            try
            {
                AddSelectedToNewEncounter();
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Processes all selected items in order over one shared database connection.
        /// </summary>
        private void AddSelectedToNewEncounter()
        {
            if (m_ocxApptRequestGrid.SelectedItems.Count > 0)
            {
                if (RestrictedItemsFound(m_ocxApptRequestGrid.SelectedItems, true))
                {
                    return;
                }


                // The wait cursor is set and the control repainted before the database work
                // starts; the finally block restores the default cursor even if an item fails.
                this.Cursor = Cursors.WaitCursor;
                this.Refresh();

                try
                {
                    using (ClientDatabaseConnection connection = new ClientDatabaseConnection())
                    {
                        foreach (GaldaRelAppointments item in m_ocxApptRequestGrid.SelectedItems)
                        {
                            // A request is loaded by its own id with the true flag and then added
                            // to a new encounter.
                            if (item.RecordType == AppointmentRecordType.Request)
                            {
                                GaldaRelAppointmentRequest request = new GaldaRelAppointmentRequest(connection, item.Id, true);
                                PatientChart.AddApptRequestToNewEncounter(connection, Session.CurrentUser,
                                                                            Session.CurrentEnterpriseEmrId,
                                                                            request,
                                                                            Session.CurrentEmrProviderId,
                                                                            Session.CurrentEmrLocationId);
                            }
                            else if (item.RecordType == AppointmentRecordType.Response)
                            {
                                // A response is loaded as a deleted record, and its AppointmentId
                                // is used to load the parent request, which is what gets added.
                                // Record types other than request and response are skipped.
                                GaldaRelAppointmentResponse response = GaldaRelAppointmentResponseCollection.LoadSingleDeleted(connection, item.Id);
                                GaldaRelAppointmentRequest request = new GaldaRelAppointmentRequest(connection, response.AppointmentId);
                                PatientChart.AddApptRequestToNewEncounter(connection, Session.CurrentUser,
                                                                            Session.CurrentEnterpriseEmrId,
                                                                            request,
                                                                            Session.CurrentEmrProviderId,
                                                                            Session.CurrentEmrLocationId);

                            }
                        }
                    }
                }
                catch (Exception ex)
                {
                    // An error stops the remaining items; items already added stay added.
                    ExceptionHandler.ShowGUI = true;
                    ExceptionHandler.HandleException(ex);
                }
                finally
                {
                    this.Cursor = Cursors.Default;
                }
            }
        }

        /// <summary>
        /// Exceptions from the grid are deliberately swallowed here, without calling
        /// ExceptionHandler.
        /// </summary>
        public override void FireOnInboxSelected()
        {
            try
            {
                m_ocxApptRequestGrid.FireOnInboxSelected();
            }
            catch (Exception)
            {
                //Purposefully do nothing
            }
        }

        #region Component Designer generated code

        /// <summary>
        /// The components container owns the context menu, because the menu is created with
        /// this.components, so disposing the container also disposes the menu.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout: the grid fills a panel and uses m_Menu as its context menu. Refresh Now
        /// has the F5 shortcut, but its Click handler is left to RefreshMenuEnabled, so it does
        /// nothing until PopulateWithData runs.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.m_ocxApptRequestGrid = new ocxApptArchiveGrid();
            this.m_Menu = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.m_mnuOpen = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuRefreshNow = new System.Windows.Forms.ToolStripMenuItem();
            this.m_pnlFormFill = new System.Windows.Forms.Panel();
            this.m_sNoRequestMsg = new LocalizableString();
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxApptRequestGrid)).BeginInit();
            this.m_Menu.SuspendLayout();
            this.m_pnlFormFill.SuspendLayout();
            this.SuspendLayout();
            // 
            // m_ocxApptRequestGrid
            // 
            this.m_ocxApptRequestGrid.AwaitingPatientActionFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.m_ocxApptRequestGrid.AwaitingPracticeActionFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
            this.m_ocxApptRequestGrid.BookedFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.m_ocxApptRequestGrid.CanceledFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Italic);
            this.m_ocxApptRequestGrid.ContextMenuStrip = this.m_Menu;
            this.m_ocxApptRequestGrid.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_ocxApptRequestGrid.Location = new System.Drawing.Point(0, 0);
            this.m_ocxApptRequestGrid.Margin = new System.Windows.Forms.Padding(4);
            this.m_ocxApptRequestGrid.Name = "m_ocxApptRequestGrid";
            this.m_ocxApptRequestGrid.PendingFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
            this.m_ocxApptRequestGrid.Size = new System.Drawing.Size(574, 287);
            this.m_ocxApptRequestGrid.TabIndex = 0;
            // 
            // m_Menu
            // 
            this.m_Menu.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_mnuOpen,
            this.m_mnuRefreshNow});
            this.m_Menu.Name = "m_Menu";
            this.m_Menu.Size = new System.Drawing.Size(167, 48);
            this.m_Menu.Opening += new System.ComponentModel.CancelEventHandler(this.m_Menu_Opening);
            // 
            // m_mnuOpen
            // 
            this.m_mnuOpen.Name = "m_mnuOpen";
            this.m_mnuOpen.Size = new System.Drawing.Size(166, 22);
            this.m_mnuOpen.Text = "&Open";
            this.m_mnuOpen.Click += new System.EventHandler(this.m_mnuOpen_Click);
            // 
            // m_mnuRefreshNow
            // 
            this.m_mnuRefreshNow.Image = global::GalraNo.GaldaRel.UI.Properties.Resources.png_stock_refresh_16_1;
            this.m_mnuRefreshNow.Name = "m_mnuRefreshNow";
            this.m_mnuRefreshNow.ShortcutKeys = System.Windows.Forms.Keys.F5;
            this.m_mnuRefreshNow.Size = new System.Drawing.Size(166, 22);
            this.m_mnuRefreshNow.Text = "&Refresh Now";
            // 
            // m_pnlFormFill
            // 
            this.m_pnlFormFill.Controls.Add(this.m_ocxApptRequestGrid);
            this.m_pnlFormFill.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_pnlFormFill.Location = new System.Drawing.Point(0, 0);
            this.m_pnlFormFill.Name = "m_pnlFormFill";
            this.m_pnlFormFill.Size = new System.Drawing.Size(574, 287);
            this.m_pnlFormFill.TabIndex = 1;
            // 
            // m_sNoRequestMsg
            // 
            this.m_sNoRequestMsg.Description = null;
            this.m_sNoRequestMsg.Value = "[No request message]";
            // 
            // ArchivedAppointments
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.m_pnlFormFill);
            this.Margin = new System.Windows.Forms.Padding(4);
            this.Name = "ArchivedAppointments";
            this.Size = new System.Drawing.Size(574, 287);
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxApptRequestGrid)).EndInit();
            this.m_Menu.ResumeLayout(false);
            this.m_pnlFormFill.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        #endregion
    }
}
