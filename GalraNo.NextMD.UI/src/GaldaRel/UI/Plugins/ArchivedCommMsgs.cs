/*
 * Shows the user's deleted communication messages in a grid and adds chart, task and refresh
 * actions to the grid's context menu. Refetch is the one data path: it reads the deleted items for
 * the current practice and user, drops read, replied-to or completed items according to the three
 * Include menu checks, and swaps the result into the grid. Activate, auto-refresh, message-read
 * notifications, deletions, filter changes and Refresh Now all go through it. The filter checks
 * are loaded from and saved to user preferences with their change handlers detached. Grid layout
 * is recalled on first activation and saved on deactivation and handle destruction, keyed by the
 * numeric user id.
 */
using System;
using System.Windows.Forms;

using GalraNo.Core.ExceptionHandling;

using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Audit;
using GalraNo.GaldaRel.Models;

namespace GalraNo.GaldaRel.UI.Plugins
{
    internal partial class ArchivedCommMsgs : InboxPluginBase
    {
        #region Events

        /// <summary>
        /// Raised whenever the hosted grid raises its own OnDataRefresh, so listeners on this
        /// plugin hear about grid reloads without knowing the grid.
        /// </summary>
        public event InboxPluginBaseRefreshEvent OnDataRefresh;

        #endregion Events

        #region Member Variables

        /// <summary>
        /// When false, OnAutoRefresh skips Refetch; item double-click clears it for the duration of
        /// opening messages.
        /// </summary>
        private bool m_AutoRefreshEnabled;
        /// <summary>
        /// True until the first Activate finishes; gates the one-time LoadSettings and
        /// RecallGridSettings calls.
        /// </summary>
        private bool m_FirstActivation;
        /// <summary>
        /// Private lock object that serializes Refetch, so two refreshes never build and swap the
        /// grid's data at the same time.
        /// </summary>
        private object m_RefreshLock;
        /// <summary>
        /// Backing field for ShowItemsEventsEnabled; starts false, which means the three Include
        /// handlers are not attached until the constructor sets the property.
        /// </summary>
        private bool m_ShowItemsEventsEnabled;

        #endregion Member Variables

        #region Constructors

        /// <summary>
        /// Wires grid events to this plugin's handlers and turns on the Include-menu handlers. Any
        /// exception goes to the handler with no dialog, so a failed construction still yields a
        /// control.
        /// </summary>
        public ArchivedCommMsgs()
        {
            try
            {
                InitializeComponent();

                m_AutoRefreshEnabled = true;
                m_RefreshLock = new object();

                // Each grid action is forwarded to this class: double-click opens messages,
                // deletion triggers Refetch, and the compose events go to the services object.
                m_ocxArchivedMsgs.ItemDoubleClick += new CommMsgsGridItemsEventHandler(m_ocxMsgs_ItemDoubleClick);
                m_ocxArchivedMsgs.AfterItemsDeleted += new EventHandler(m_ocxMsgs_AfterItemsDeleted);
                m_ocxArchivedMsgs.ComposeNew += new EventHandler(m_ocxMsgs_ComposeNew);
                m_ocxArchivedMsgs.ComposeNewWithPatient += new EventHandler(m_ocxArchivedMsgs_ComposeNewWithPatient);
                m_ocxArchivedMsgs.OnDataRefresh += m_ocxMsgs_OnDataRefresh;
                m_FirstActivation = true;

                // Moving the field from false to true is what attaches ShowItems_CheckedChanged to
                // the three menu items, exactly once.
                ShowItemsEventsEnabled = true;

                // The designer sets ShowDeleteMenu to true; this runs after InitializeComponent
                // and turns it off for the archived view.
                m_ocxArchivedMsgs.ShowDeleteMenu = false;
            }
            catch (Exception exception)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exception);
            }
        }

        #endregion Constructors

        #region Properties

        /// <summary>
        /// Stores the services object in the base. For the EPM host it also hides Add to Chart, New
        /// Encounter. ExtendContextMenu only changes that item's Enabled, so it stays hidden.
        /// </summary>
        public override GaldaRelServices GaldaRelServices
        {
            get
            {
                return base.GaldaRelServices;
            }
            set
            {
                if (DesignMode)
                    return;

                base.GaldaRelServices = value;

                // A null value skips the host check, leaving the menu item as it was.
                if ((value != null) && (value.HostApplication == GaldaRelServices.HostApplicationType.EPM))
                    m_mnuAddToNewEncounter.Visible = false;
            }
        }

        /// <summary>
        /// Attaches or detaches ShowItems_CheckedChanged on the three Include menu items. Code that
        /// sets their Checked state saves this value, sets it false and restores it, so
        /// programmatic changes do not re-enter save and refetch.
        /// </summary>
        private bool ShowItemsEventsEnabled
        {
            get
            {
                return m_ShowItemsEventsEnabled;
            }
            set
            {
                // Acting only on a real change keeps the handler from being attached twice;
                // setting true twice still leaves one subscription per menu item.
                if (value != m_ShowItemsEventsEnabled)
                {
                    m_ShowItemsEventsEnabled = value;

                    if (value)
                    {
                        m_mnuShowReadItems.CheckedChanged += new EventHandler(ShowItems_CheckedChanged);
                        m_mnuShowRepliedToItems.CheckedChanged += new EventHandler(ShowItems_CheckedChanged);
                        m_mnuShowCompletedItems.CheckedChanged += new EventHandler(ShowItems_CheckedChanged);
                    }
                    else
                    {
                        // Removal works with a fresh delegate because delegates compare equal by
                        // target and method.
                        m_mnuShowReadItems.CheckedChanged -= new EventHandler(ShowItems_CheckedChanged);
                        m_mnuShowRepliedToItems.CheckedChanged -= new EventHandler(ShowItems_CheckedChanged);
                        m_mnuShowCompletedItems.CheckedChanged -= new EventHandler(ShowItems_CheckedChanged);
                    }
                }
            }
        }

        /// <summary>
        /// The unread count is taken straight from the grid, so it reflects the filtered data last
        /// assigned by Refetch.
        /// </summary>
        public override int NumberUnreadItems
        {
            get
            {
                return m_ocxArchivedMsgs.UnreadItemsCount;
            }
        }

        #endregion Properties

        #region Methods

        void m_ocxMsgs_OnDataRefresh()
        {
            try
            {
                // Copying the event to a local first means a subscriber removed between the null
                // check and the call cannot cause a null invocation.
                InboxPluginBaseRefreshEvent onRefreshDelegate = OnDataRefresh;
                if (onRefreshDelegate != null)
                    onRefreshDelegate();
            }
            catch (Exception exception)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exception);
            }
        }

        protected override void OnLoad(EventArgs e)
        {
            try
            {
                base.OnLoad(e);

                if (DesignMode)
                    return;
            }
            catch (Exception exception)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exception);
            }
        }

        /// <summary>
        /// Called each time the plugin becomes the visible inbox view: hands the services to the
        /// grid, subscribes to read notifications, and refetches. On the first activation it loads
        /// the filter preferences before fetching, so the first list is already filtered, then
        /// restores the grid layout.
        /// </summary>
        public override void Activate()
        {
            try
            {
                base.Activate();

                if (DesignMode)
                    return;

                // The grid needs the services provider before any data or actions reach it.
                m_ocxArchivedMsgs.ServiceProvider = GaldaRelServices;

                // Paired with the Unsubscribe in Deactivate so MessageRead only fires while this
                // view is active.
                GaldaRelEvents.MailMessageRead.Subscribe(MessageRead);

                if (m_FirstActivation)
                    LoadSettings();

                // Refetch data every time we activate
                Refetch();

                // Reset the grid settings when first activating
                if (m_FirstActivation)
                {
                    // A non-numeric CurrentUserId falls back to -1, so layout is stored under one
                    // shared key instead of failing; for example "42" recalls settings for 42,
                    // "abc" for -1.
                    Int32 id;

                    if (Int32.TryParse(Session.CurrentUserId, out id))
                        m_ocxArchivedMsgs.RecallGridSettings(id);
                    else
                        m_ocxArchivedMsgs.RecallGridSettings(-1);

                    // Cleared only after the whole first-activation block succeeds; an exception
                    // earlier leaves it true so the next Activate retries.
                    m_FirstActivation = false;
                }
            }
            catch (Exception exception)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exception);
            }
        }

        /// <summary>
        /// Reloads the list after the grid reports deleted items, so removed rows disappear.
        /// </summary>
        private void m_ocxMsgs_AfterItemsDeleted(object sender, EventArgs e)
        {
            try
            {
                if (DesignMode)
                    return;

                Refetch();
            }
            catch (Exception exception)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exception);
            }
        }

        private void m_ocxMsgs_ComposeNew(object sender, EventArgs e)
        {
            try
            {
                if (DesignMode)
                    return;

                GaldaRelServices.NewMailMessage();
            }
            catch (Exception exception)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exception);
            }
        }

        private void m_ocxArchivedMsgs_ComposeNewWithPatient(object sender, EventArgs e)
        {
            try
            {
                if (DesignMode)
                    return;

                GaldaRelServices.SendMessageWithCurrentPatient();
            }
            catch (Exception exception)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exception);
            }
        }

        /// <summary>
        /// Saves the grid layout when the window handle goes away, using the same id rule as
        /// Activate, before letting the base finish its handle teardown.
        /// </summary>
        protected override void OnHandleDestroyed(EventArgs e)
        {
            try
            {
                if (DesignMode)
                    return;

                // Save grid settings
                if (GaldaRelServices != null)
                {
                    Int32 id;

                    if (Int32.TryParse(Session.CurrentUserId, out id))
                        m_ocxArchivedMsgs.SaveGridSettings(id);
                    else
                        m_ocxArchivedMsgs.SaveGridSettings(-1);
                }

                base.OnHandleDestroyed(e);
            }
            catch (Exception exception)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exception);
            }
        }

        /// <summary>
        /// Stops listening for read notifications before the base deactivates, then persists the
        /// grid layout under the numeric user id or -1.
        /// </summary>
        public override void Deactivate()
        {
            try
            {
                if (DesignMode)
                    return;

                GaldaRelEvents.MailMessageRead.Unsubscribe(MessageRead);

                base.Deactivate();

                Int32 id;

                if (Int32.TryParse(Session.CurrentUserId, out id))
                    m_ocxArchivedMsgs.SaveGridSettings(id);
                else
                    m_ocxArchivedMsgs.SaveGridSettings(-1);
            }
            catch (Exception exception)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exception);
            }
        }

        /// <summary>
        /// The base runs first; the refetch is skipped while m_AutoRefreshEnabled is false, as
        /// during item double-click.
        /// </summary>
        public override void OnAutoRefresh()
        {
            try
            {
                base.OnAutoRefresh();

                if (DesignMode)
                    return;

                if (m_AutoRefreshEnabled)
                    Refetch();
            }
            catch (Exception exception)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exception);
            }
        }

        protected override void OnEnabledChanged(EventArgs e)
        {
            try
            {
                base.OnEnabledChanged(e);

                if (DesignMode)
                    return;
            }
            catch (Exception exception)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exception);
            }
        }

        /// <summary>
        /// Opens each double-clicked message through the services. Auto-refresh is suspended
        /// meanwhile so a timer-driven Refetch does not replace the grid's data while the loop is
        /// still walking e.Items.
        /// </summary>
        private void m_ocxMsgs_ItemDoubleClick(object sender, CommMsgsGridItemsEventArgs e)
        {
            // Captured before any early return so the finally block restores the earlier value
            // rather than forcing true.
            bool origAutoRefreshFlag = m_AutoRefreshEnabled;

            if (DesignMode)
                return;

            // Returns without opening anything when RestrictedItemsFound reports a restricted item
            // among those clicked.
            if (RestrictedItemsFound(e.Items, true))
                return;

            try
            {
                m_AutoRefreshEnabled = false;

                foreach (GaldaRelCommunication msg in e.Items)
                {
                    GaldaRelServices.ReadMailMessage(msg.Id, true);                    
                }
            }
            catch (Exception exception)
            {
                // Errors while opening are shown to the user; ShowGUI is switched on just for this
                // call and then put back to its previous value.
                bool origConfig = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(exception);
                ExceptionHandler.ShowGUI = origConfig;
            }
            finally
            {
                m_AutoRefreshEnabled = origAutoRefreshFlag;
            }
        }

        /// <summary>
        /// Rebuilds the grid's data from the database. With no services the grid is disabled and
        /// keeps its data. Otherwise the deleted items for the current practice and user are read,
        /// filtered by the three Include checks, and assigned. Any failure is logged without a
        /// dialog and leaves the old data in place.
        /// </summary>
        private void Refetch()
        {
            if (DesignMode)
                return;

            // The lock is reentrant for the same thread, so a Refetch reached from a handler
            // already inside Refetch still proceeds.
            lock (m_RefreshLock)
            {
                try
                {
                    // Read before the data swap: if nothing was selected before, selection is
                    // cleared afterwards so the new data does not bring in a selection.
                    bool clear = (m_ocxArchivedMsgs.SelectionCount == 0);

                    if (GaldaRelServices == null)
                    {
                        m_ocxArchivedMsgs.Enabled = false;
                    }
                    else
                    {
                        m_ocxArchivedMsgs.Enabled = true;

                        // Use the data access layer to retrieve a collection of GaldaRelCommunication objects
                        GaldaRelCommunicationsCollection msgs;
                        using (ClientDatabaseConnection cdc = new ClientDatabaseConnection())
                        {
                            // The connection is disposed as soon as the collection is read; the
                            // filtering below works only on the in-memory collection.
                            msgs = GaldaRelCommunicationsCollection.GetDeletedItems(cdc, Session.CurrentPracticeEmrId, Session.CurrentUserId);
                        }

                        // If necessary, strip out the read items
                        if (!m_mnuShowReadItems.Checked)
                        {
                            // The index advances only when nothing is removed, because RemoveAt
                            // shifts the next item into slot i. For [read, read, unread]: remove
                            // at 0, remove at 0, keep at 0, i becomes 1, loop ends with [unread].
                            for (Int32 i = 0; i < msgs.Count; )
                            {
                                if (msgs[i].HasBeenRead)
                                    msgs.RemoveAt(i);
                                else
                                    i++;
                            }
                        }

                        // If necessary, strip out the replied-to items
                        if (!m_mnuShowRepliedToItems.Checked)
                        {
                            // The filters run one after another, so an item survives only if it
                            // passes every unchecked filter; a read and replied-to item is removed
                            // by whichever check runs first.
                            for (Int32 i = 0; i < msgs.Count; )
                            {
                                if (msgs[i].RepliedWhen != null)
                                    msgs.RemoveAt(i);
                                else
                                    i++;
                            }
                        }

                        // If necessary, strip out the completed items
                        if (!m_mnuShowCompletedItems.Checked)
                        {
                            for (Int32 i = 0; i < msgs.Count; )
                            {
                                if (msgs[i].Completed)
                                    msgs.RemoveAt(i);
                                else
                                    i++;
                            }
                        }

                        // The new collection is assigned before the old one is disposed, so the
                        // grid never holds a disposed collection.
                        GaldaRelCommunicationsCollection oldColl = m_ocxArchivedMsgs.Data;
                        m_ocxArchivedMsgs.Data = msgs;
                        oldColl.Dispose();

                        if (clear)
                            m_ocxArchivedMsgs.ClearSelection();
                    }
                }
                catch (Exception exception)
                {
                    ExceptionHandler.ShowGUI = false;
                    ExceptionHandler.HandleException(exception);
                }
            }
        }

        /// <summary>
        /// Reloads the list when a read notification arrives, since reading changes which items the
        /// read filter keeps.
        /// </summary>
        private void MessageRead(object sender, MailMessageEventArgs e)
        {
            try
            {
                if (DesignMode)
                    return;

                Refetch();
            }
            catch (Exception exception)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exception);
            }
        }

        /// <summary>
        /// Delegates deletion of the selected rows to the grid.
        /// </summary>
        public override void Delete()
        {
            try
            {
                m_ocxArchivedMsgs.DeleteSelectedItems();
            }
            catch (Exception exception)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exception);
            }
        }

        /// <summary>
        /// Toolbar entry point for creating tasks; does the same work as the Send Task menu item.
        /// </summary>
        public override void CreateTaskItem()
        {
            try
            {
                SendSelectedTask();
            }
            catch (Exception exception)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exception);
            }
        }

        /// <summary>
        /// Toolbar entry point for charting; runs the same restricted check and new-encounter
        /// charting as the context menu item.
        /// </summary>
        public override void AddToChart()
        {
            try
            {
                AddSelectedToNewEncounter();
            }
            catch (Exception exception)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exception);
            }
        }

        /// <summary>
        /// Opens the chart for the first selected message, but only when its sender is a patient;
        /// unlike the menu handler, recipients are not searched.
        /// </summary>
        public override void GoToChart()
        {
            try
            {
                if (m_ocxArchivedMsgs.SelectedItems.Count > 0)
                {
                    // Check to make sure that you are not dealing with a restricted patient
                    if (RestrictedItemsFound(m_ocxArchivedMsgs.SelectedItems[0], true))
                        return;

                    // The message is reloaded by Id from the database so SenderType and SenderID
                    // come from stored data rather than the grid's row.
                    GaldaRelCommunication msg = null;
                    using (ClientDatabaseConnection cdc = new ClientDatabaseConnection())
                    {
                        msg = new GaldaRelCommunication(cdc, m_ocxArchivedMsgs.SelectedItems[0].Id);
                    }

                    if (msg.SenderType == DeliveryAddressType.Patient)
                        GaldaRelServices.FireGoToPatientChart(msg.SenderID);
                }
            }
            catch (Exception exception)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exception);
            }
        }

        /// <summary>
        /// Blocks opening if any selected item is restricted, then reuses the grid's own Open menu
        /// handler with this control as sender and no event args.
        /// </summary>
        public override void Open()
        {
            try
            {
                // Check to make sure that you are not dealing with a restricted patient
                if (RestrictedItemsFound(m_ocxArchivedMsgs.SelectedItems, true))
                    return;

                m_ocxArchivedMsgs.m_mnuOpen_Click(this, null);
            }
            catch (Exception exception)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exception);
            }
        }

        /// <summary>
        /// Runs when the grid builds its context menu. It hides the grid's delete and reply
        /// entries, enables chart actions by selection count, moves this plugin's extra items into
        /// the menu once, and finally disables chart actions for a restricted first selection.
        /// </summary>
        private void m_ocxMsgs_ExtendContextMenu(object sender, ExtendContextMenuEventArgs e)
        {
            try
            {
                if (DesignMode)
                    return;

                // Archived messages cannot be deleted again or replied to from this menu.
                m_ocxArchivedMsgs.DeleteMenu(false);
                m_ocxArchivedMsgs.ReplyMenu(false);

                // With no selection only Enabled is changed, so Go To Chart keeps whatever
                // visibility the last menu had.
                if (m_ocxArchivedMsgs.SelectionCount == 0)
                {
                    m_mnuAddToNewEncounter.Enabled = false;
                    m_mnuAddToExistingEncounter.Enabled = false;
                    m_mnuGoToChart.Enabled = false;
                }
                else if (m_ocxArchivedMsgs.SelectionCount == 1)
                {
                    m_mnuAddToNewEncounter.Enabled = true;
                    m_mnuAddToExistingEncounter.Enabled = true;

                    if (m_ocxArchivedMsgs.SelectedItems[0].SenderType == DeliveryAddressType.Patient)
                    {
                        m_mnuGoToChart.Visible = true;
                        m_mnuGoToChart.Enabled = true;
                    }
                    else
                    {
                        m_mnuGoToChart.Visible = false;

                        // When the sender is not a patient, Go To Chart is shown only if some
                        // recipient is a patient; the first patient found is enough.
                        foreach (DeliveryAddress da in m_ocxArchivedMsgs.SelectedItems[0].ToList)
                        {
                            // If there is a patient in the ToList, then allow menu item
                            if (da.AddressType == DeliveryAddressType.Patient)
                            {
                                m_mnuGoToChart.Visible = true;
                                m_mnuGoToChart.Enabled = true;
                                break;
                            }
                        }
                    }
                }
                else if (m_ocxArchivedMsgs.SelectionCount > 1)
                {
                    m_mnuAddToNewEncounter.Enabled = true;
                    m_mnuAddToExistingEncounter.Enabled = true;
                    m_mnuGoToChart.Enabled = false;
                }

                // A ToolStripItem belongs to one strip at a time, so adding Items[0] to e.Menu
                // removes it from m_mnuGridExtensions and the count drops each pass. After the
                // first move Refresh Now is already in the menu and this block is skipped.
                if (!e.Menu.Items.Contains(m_mnuRefreshNow))
                {
                    while (m_mnuGridExtensions.Items.Count > 0)
                        e.Menu.Items.Add(m_mnuGridExtensions.Items[0]);
                }

                // check if selected item contains restricted record restricting access
                if (m_ocxArchivedMsgs.SelectedItems.Count > 0 && Session.IsRestrictedItem(m_ocxArchivedMsgs.SelectedItems[0]))
                {
                    // Runs last so a restricted first selection overrides every enable and show
                    // set above.
                    m_mnuGoToChart.Visible = false;
                    m_mnuGoToChart.Enabled = false;
                    m_mnuAddToNewEncounter.Enabled = false;
                    m_mnuAddToExistingEncounter.Enabled = false;
                }
                    
            }
            catch (Exception exception)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exception);
            }
        }

        /// <summary>
        /// Manual refresh bound to the Refresh Now item, which the designer gives the F5 shortcut.
        /// </summary>
        private void m_mnuRefreshNow_Click(object sender, EventArgs e)
        {
            try
            {
                if (DesignMode)
                    return;

                Refetch();
            }
            catch (Exception exception)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exception);
            }
        }

        /// <summary>
        /// Charts each selected message into an encounter the user picks. Only messages whose
        /// sender is a patient qualify; the first non-patient message shows a warning and stops the
        /// loop, as does cancelling the picker. Work already done in the loop stays in the same
        /// transaction, completed after the loop.
        /// </summary>
        private void m_mnuAddToExistingEncounter_Click(object sender, EventArgs e)
        {
            if (DesignMode)
                return;

            // The wait cursor is shown and the control repainted before the database work starts;
            // the finally block restores the default cursor.
            Cursor = Cursors.WaitCursor;
            Refresh();

            try
            {
                if (m_ocxArchivedMsgs.SelectedItems.Count > 0)
                {
                    using (ClientDatabaseConnection cdc = new ClientDatabaseConnection())
                    {
                        // One connection and transactional block cover all selected messages, with
                        // one Complete call after the loop.
                        using (TransactionalBlock block = new TransactionalBlock(cdc))
                        {
                            GaldaRelCommunication msg;

                            foreach (GaldaRelCommunication m in m_ocxArchivedMsgs.SelectedItems)
                            {
                                msg = new GaldaRelCommunication(cdc, m.Id);

                                frmAddMsgToEncounter frm = CreateInstance<frmAddMsgToEncounter>();

                                if (msg.SenderType != DeliveryAddressType.Patient)
                                {
                                    MessageBox.Show(m_sNotGaldaRelPatient.Value, Properties.Resources.GalraNo, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                                    break;
                                }

                                frm.PatientId = msg.SenderID;
                                frm.PracticeId = Session.CurrentPracticeEmrId;

                                // The encounter picker is modal; any result other than OK ends the
                                // loop for this and later messages.
                                if (WinFormsUtility.ShowFormModal(frm, FindForm()) != DialogResult.OK)
                                    break;

                                // An empty recipient list is filled from the database before
                                // charting so the stored message carries its recipients.
                                if (msg.ToList.Count == 0)
                                    msg.ToList = new DeliveryList(cdc, msg);

                                PatientEncounter encounter = frm.SelectedItem;

                                // Get any preferences for dealing with the patient chart
                                EMRPreferenceCollection prefColl = new EMRPreferenceCollection(cdc, new string[] {"701"}, "-1");
                                // Stops with an error when no preference row comes back for key
                                // "701"; the exception reaches the catch, which shows it to the
                                // user.
                                if (prefColl.Count == 0)
                                    throw new InvalidOperationException("Invalid configuration: EMRPatientEmailPath not found.");

                                // Add the messages to the patient chart
                                PatientChart.AddMessage(cdc, Session.CurrentUser, Session.CurrentEnterpriseEmrId, msg.SenderID, encounter.Id, msg);

                                // Raised for each charted message so other views can react.
                                GaldaRelEvents.MailMessageCharted.Raise(this, new MailMessageEventArgs(msg));
                            }
                            block.Complete();
                        }
                    }
                    // Reloads the grid after charting so charted status is shown.
                    m_ocxArchivedMsgs.RefreshData();
                }
            }
            catch (Exception exception)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(exception);
            }
            finally
            {
                Cursor = Cursors.Default;
            }
        }

        /// <summary>
        /// Errors from charting into a new encounter are shown to the user rather than only logged.
        /// </summary>
        private void m_mnuAddToNewEncounter_Click(object sender, EventArgs e)
        {
            try
            {
                if (DesignMode)
                    return;

                AddSelectedToNewEncounter();
            }
            catch (Exception exception)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(exception);
            }
        }

        /// <summary>
        /// Handles a click on one of the Include menu items: saves all three checks as preferences,
        /// then refetches with the new filters. Handlers are detached meanwhile and restored in
        /// finally to their earlier state.
        /// </summary>
        private void ShowItems_CheckedChanged(object sender, EventArgs e)
        {
            if (DesignMode)
                return;

            bool clrflag = ShowItemsEventsEnabled;
            ShowItemsEventsEnabled = false;

            try
            {
                // Saving comes first so the stored preferences match what the refetched list
                // shows.
                SaveSettings();

                Refetch();
            }
            catch (Exception exception)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(exception);
            }
            finally
            {
                ShowItemsEventsEnabled = clrflag;
            }
        }

        private void m_mnuSendTaskTo_Click(object sender, EventArgs e)
        {
            try
            {
                if (DesignMode)
                    return;

                SendSelectedTask();
            }
            catch (Exception exception)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(exception);
            }
        }

        /// <summary>
        /// Opens task creation once per selected message, in selection order. A message from a
        /// patient passes the sender id as the task's patient; other messages pass none. Cancel on
        /// any dialog skips the remaining messages.
        /// </summary>
        private void SendSelectedTask()
        {
            try
            {
                foreach (GaldaRelCommunication selectedMsg in m_ocxArchivedMsgs.SelectedItems)
                {
                    GaldaRelCommunication msg = null;
                    using (ClientDatabaseConnection cdc = new ClientDatabaseConnection())
                    {
                        msg = new GaldaRelCommunication(cdc, selectedMsg.Id);
                    }
                    // The same fixed priority text and fixed id string are passed for every task
                    // created here.
                    String priority = "Patient Portal Message";

                    if (msg.SenderType == DeliveryAddressType.Patient)
                    {
                        if (GaldaRelServices.CreateNewTask(new string[] { msg.SenderID }, priority, "cf105618-c599-4f47-81a4-c5cf7a9f87da", msg.Subject, false) == DialogResult.Cancel)
                            break;
                    }
                    else
                    {
                        if (GaldaRelServices.CreateNewTask(null, priority, "cf105618-c599-4f47-81a4-c5cf7a9f87da", msg.Subject, false) == DialogResult.Cancel)
                            break;
                    }
                }
            }
            catch (Exception exception)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(exception);
            }
        }

        /// <summary>
        /// Loads the ShowReadItems from the database and sets the checkmark appropriately when called.
        /// </summary>
        private void LoadSettings()
        {
            string preference;
            bool boolValue;

            // Handlers are detached while the checks are set so loading does not trigger
            // SaveSettings and Refetch for each item.
            bool clrflag = ShowItemsEventsEnabled;
            ShowItemsEventsEnabled = false;

            try
            {
                preference = Session.CurrentUserPreferences.GetItem("GaldaRel", Session.CurrentUser.LoginId, "InboxArchieve/Include Read Items");
                // A missing or non-boolean stored value leaves that menu item at its current
                // state, which the designer sets to checked.
                if (bool.TryParse(preference, out boolValue))
                    m_mnuShowReadItems.Checked = boolValue;

                preference = Session.CurrentUserPreferences.GetItem("GaldaRel", Session.CurrentUser.LoginId, "InboxArchieve/Include Replied-To Items");
                if (bool.TryParse(preference, out boolValue))
                    m_mnuShowRepliedToItems.Checked = boolValue;

                preference = Session.CurrentUserPreferences.GetItem("GaldaRel", Session.CurrentUser.LoginId, "InboxArchieve/Include Completed Items");
                if (bool.TryParse(preference, out boolValue))
                    m_mnuShowCompletedItems.Checked = boolValue;
            }
            catch (Exception exception)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exception);
            }
            finally
            {
                ShowItemsEventsEnabled = clrflag;
            }
        }

        /// <summary>
        /// Saves the ShowReadItems in the database when called.
        /// </summary>
        private void SaveSettings()
        {
            // Detaching handlers here keeps the nested call from ShowItems_CheckedChanged
            // consistent: the inner save restores false, the outer finally restores true.
            bool clrflag = ShowItemsEventsEnabled;
            ShowItemsEventsEnabled = false;

            try
            {
                // The three checks are written as "True" or "False" text under one key each,
                // matching what LoadSettings parses back.
                Session.CurrentUserPreferences.SetItem("GaldaRel", Session.CurrentUser.LoginId, "InboxArchieve/Include Read Items", m_mnuShowReadItems.Checked.ToString(), Session.CurrentUserId);
                Session.CurrentUserPreferences.SetItem("GaldaRel", Session.CurrentUser.LoginId, "InboxArchieve/Include Replied-To Items", m_mnuShowRepliedToItems.Checked.ToString(), Session.CurrentUserId);
                Session.CurrentUserPreferences.SetItem("GaldaRel", Session.CurrentUser.LoginId, "InboxArchieve/Include Completed Items", m_mnuShowCompletedItems.Checked.ToString(), Session.CurrentUserId);

                // The preference items are only set in memory above; Save writes them to the
                // database on its own connection.
                using (ClientDatabaseConnection cdc = new ClientDatabaseConnection())
                {
                    Session.CurrentUserPreferences.Save(cdc, Session.CurrentUser);
                }
            }
            catch (Exception exception)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exception);
            }
            finally
            {
                ShowItemsEventsEnabled = clrflag;
            }
        }

        /// <summary>
        /// Charts every selected message without an encounter picker, using the current provider
        /// and location. A restricted selection stops it before any database work, and all messages
        /// share one transaction completed after the loop.
        /// </summary>
        private void AddSelectedToNewEncounter()
        {
            try
            {
                // Repaints the control before the database work.
                this.Refresh();

                if (m_ocxArchivedMsgs.SelectedItems.Count > 0)
                {
                    // Check to make sure that you are not dealing with a restricted patient
                    if (RestrictedItemsFound(m_ocxArchivedMsgs.SelectedItems, true))
                        return;

                    // Get any preferences for dealing with the patient chart
                    using (ClientDatabaseConnection cdc = new ClientDatabaseConnection())
                    {
                        using (TransactionalBlock block = new TransactionalBlock(cdc))
                        {
                            foreach (GaldaRelCommunication m in m_ocxArchivedMsgs.SelectedItems)
                            {
                                GaldaRelCommunication msg = new GaldaRelCommunication(cdc, m.Id);

                                // As in the existing-encounter path, an empty recipient list is
                                // loaded before charting.
                                if (msg.ToList.Count == 0)
                                    msg.ToList = new DeliveryList(cdc, msg);

                                // The preference lookup is repeated for each message; an empty
                                // result throws and, inside the using block, leaves the
                                // transaction without Complete.
                                EMRPreferenceCollection prefColl = new EMRPreferenceCollection(cdc, new string[] {"701"}, "-1");
                                if (prefColl.Count == 0)
                                    throw new InvalidOperationException("Invalid configuration: EMRPatientEmailPath not found.");

                                // Add the messages to the patient chart
                                PatientChart.AddMessage(cdc, Session.CurrentUser, Session.CurrentEnterpriseEmrId, msg, Session.CurrentEmrProviderId, Session.CurrentEmrLocationId);

                                // Raised after each message is added so other views learn of the
                                // charting.
                                GaldaRelEvents.MailMessageCharted.Raise(this, new MailMessageEventArgs(msg));
                            }
                            block.Complete();
                        }
                    }
                    m_ocxArchivedMsgs.RefreshData();
                }
            }
            catch (Exception exception)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(exception);
            }
        }

        /// <summary>
        /// Finds the patient for the first selected message: the sender if it is a patient,
        /// otherwise the first patient recipient. Nothing happens if neither exists.
        /// </summary>
        private void m_mnuGoToChart_Click(object sender, EventArgs e)
        {
            try
            {
                string patientId = null;

                if (m_ocxArchivedMsgs.SelectedItems.Count > 0)
                {
                    GaldaRelCommunication msg = null;
                    using (ClientDatabaseConnection cdc = new ClientDatabaseConnection())
                    {
                        msg = new GaldaRelCommunication(cdc, m_ocxArchivedMsgs.SelectedItems[0].Id);
                    }

                    if (msg.SenderType == DeliveryAddressType.Patient)
                        patientId = msg.SenderID;
                    else
                    {
                        foreach (DeliveryAddress da in msg.ToList)
                        {
                            if (da.AddressType == DeliveryAddressType.Patient)
                            {
                                patientId = da.AddressId;
                                break;
                            }
                        }
                    }

                    // patientId stays null when no patient was found, so no navigation is
                    // requested.
                    if (!string.IsNullOrEmpty(patientId))
                        GaldaRelServices.FireGoToPatientChart(patientId);
                }
            }
            catch (Exception exception)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(exception);
            }
        }

        private void MailMessageContentsChanged(object sender, MailMessageEventArgs e)
        {
            try
            {
                Refetch();
            }
            catch (Exception exception)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exception);
            }
        }

        /// <summary>
        /// Marks the selected messages complete.
        /// </summary>
        private void m_mnuMarkAsComplete_Click(object sender, EventArgs e)
        {
            MarkMessagesAs(true);
        }

        /// <summary>
        /// Writes the completion flag for each selected message both to its grid row and to a
        /// freshly loaded copy saved to the database, then refetches. Exceptions are not caught
        /// here and pass to the caller after the cursor is restored.
        /// </summary>
        private void MarkMessagesAs(bool completeStatus)
        {
            // Lets pending window messages run before the wait cursor is set.
            Application.DoEvents();
            Cursor = Cursors.WaitCursor;
            try
            {
                using (ClientDatabaseConnection cdc = new ClientDatabaseConnection())
                {
                    foreach (GaldaRelCommunication m in m_ocxArchivedMsgs.SelectedItems)
                    {
                        GaldaRelCommunication msg = new GaldaRelCommunication(cdc, m.Id);

                        // The grid row is updated too, so it shows the new state even before the
                        // refetch.
                        m.Completed = completeStatus;

                        msg.Completed = completeStatus;
                        msg.Save(cdc, Session.CurrentUser);
                    }
                }
            }
            finally
            {
                Cursor = Cursors.Default;
            }

            // Runs after the cursor is restored; with Include Completed Items unchecked, newly
            // completed messages drop out of the list here.
            Refetch();
        }

        private void m_mnuMarkAsIncomplete_Click(object sender, EventArgs e)
        {
            MarkMessagesAs(false);
        }

        /// <summary>
        /// Passes inbox selection on to the grid; any exception it throws is discarded without
        /// reaching the exception handler.
        /// </summary>
        public override void FireOnInboxSelected()
        {
            try
            {
                m_ocxArchivedMsgs.FireOnInboxSelected();
            }
            catch (Exception)
            {
            }
        }

        #endregion Methods
    }
}
