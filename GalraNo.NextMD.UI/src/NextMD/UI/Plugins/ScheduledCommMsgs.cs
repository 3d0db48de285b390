/*
 * Shows the current user's scheduled messages in an inbox grid and keeps the grid in step with the
 * database. Refetch is the central path: it queries the scheduled items on a short-lived
 * connection, replaces the grid data and raises OnDataRefresh. Loading, activation, auto-refresh,
 * Refresh Now, deletes and mail-change notifications all lead to it. Grid events and inbox
 * commands are passed on to NextMDServices for composing, opening, task creation and chart
 * navigation. Column settings are recalled on first activation and saved on deactivation and
 * handle destruction, keyed by the parsed user id.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using periWebRequest;
using GalraNo.NextMD.Communications;
using GalraNo.NextMD.Data;
using GalraNo.Core.ExceptionHandling;


namespace GalraNo.NextMD.UI.Plugins
{
    internal partial class ScheduledCommMsgs : InboxPluginBase
    {
        #region Events

        /// <summary>
        /// Raised after the grid data changes: by Refetch, by a newly saved scheduled message or by
        /// the grid's own refresh event. Subscribers receive no arguments.
        /// </summary>
        public event InboxPluginBaseRefreshEvent OnDataRefresh;

        #endregion

        #region Constructor and Parference related

        /// <summary>
        /// When false, OnAutoRefresh skips Refetch. ItemDoubleClick clears it only while messages
        /// are being opened.
        /// </summary>
        private bool m_AutoRefreshEnabled;
        /// <summary>
        /// Stays true until the first Activate has recalled the grid settings, so they are recalled
        /// once per instance.
        /// </summary>
        private bool m_FirstActivation;
        /// <summary>
        /// Serializes Refetch bodies. A nested Refetch on the same thread, for example from an
        /// OnDataRefresh handler, re-enters rather than blocks, because Monitor locks are
        /// reentrant.
        /// </summary>
        private object m_RefreshLock;

        /// <summary>
        /// Constructor.
        /// </summary>
        public ScheduledCommMsgs()
        {
            // A failure anywhere in setup, InitializeComponent included, is logged without a
            // dialog, and every subscription after the failing line is skipped.
            try
            {
                InitializeComponent();

                m_AutoRefreshEnabled = true;
                m_RefreshLock = new object();

                // Listen for ItemDoubleClick events
                m_ocxScheduledMsgs.ItemDoubleClick += new CommMsgsGridItemsEventHandler(m_ocxMsgs_ItemDoubleClick);

                // Listen for AfterItemsDeleted events
                m_ocxScheduledMsgs.AfterItemsDeleted += new EventHandler(m_ocxMsgs_AfterItemsDeleted);

                // Listen for events that notify of click on new message button
                m_ocxScheduledMsgs.ComposeNew += new EventHandler(m_ocxMsgs_ComposeNew);

                // Listen for events that notify of click on new message with patient button
                m_ocxScheduledMsgs.ComposeNewWithPatient += new EventHandler(m_ocxArchivedMsgs_ComposeNewWithPatient);

                // Listen for OnDataRefresh events
                m_ocxScheduledMsgs.OnDataRefresh += new InboxPluginBaseRefreshEvent(m_ocxScheduledMsgs_OnDataRefresh);

                // Listen for ExtendContextMenu events from the NGGrid control
                m_ocxScheduledMsgs.ExtendContextMenu += new ExtendContextMenuEventHandler(m_ocxMsgs_ExtendContextMenu);

                // Listen for Mail Message contents changed events
                NextMDEvents.MailMessageContentsChanged.Subscribe(MailMessageContentsChanged);

                // Newly saved scheduled messages are appended to the grid directly, while other
                // content changes trigger a full Refetch.
                NextMDEvents.MailMessageScheduledSaved.Subscribe(MailMessageScheduledSaved);

                // used to recal the grid settings on the first activation;
                m_FirstActivation = true;

                // Handle the click event for new pop-up menu "Refresh Now" menu item
                m_mnuRefresh.Click += new EventHandler(m_mnuRefreshNow_Click);
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Forwards the grid's refresh notification to this plugin's subscribers. It is also called
        /// directly after data changes made here.
        /// </summary>
        private void m_ocxScheduledMsgs_OnDataRefresh()
        {
            try
            {
                // raise our event
                if (OnDataRefresh != null)
                    OnDataRefresh();
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        public override GalraNo.NextMD.NextMDServices NextMDServices
        {
            get
            {
                return base.NextMDServices;
            }

            set
            {
                // Assignments made in the designer are ignored, so the base never stores a
                // services object at design time.
                if (this.DesignMode)
                {
                    return;
                }
                base.NextMDServices = value;
            }
        }

        protected override void OnLoad(EventArgs e)
        {
            try
            {
                base.OnLoad(e);

                if (this.DesignMode)
                {
                    return;
                }

                // Fills the grid as soon as the control loads. If NextMDServices is still null at
                // this point, Refetch only disables the grid.
                Refetch();

            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }
        /// <summary>
        /// Refetch already raises OnDataRefresh when NextMDServices is set, and the direct call
        /// here always runs. Subscribers are therefore notified twice when services are set and
        /// once otherwise.
        /// </summary>
        public void PopulateWithData()
        {
            Refetch();
            m_ocxScheduledMsgs_OnDataRefresh();
        }
        public override void Activate()
        {
            try
            {
                base.Activate();

                if (this.DesignMode)
                {
                    return;
                }

                ((IServiceConsumer)m_ocxScheduledMsgs).ServiceProvider = this.NextMDServices;

                // Refetch runs on every activation, so switching back to this plugin always
                // requeries the scheduled items. The grid has just been handed the current
                // services object.
                Refetch();

                // recal the grid settings
                // must do this after the refetch, or it doesn't work
                if (m_FirstActivation)
                {
                    // Settings are keyed by the numeric user id. For example, "42" parses to 42,
                    // while "abc" or null falls back to -1, which every unparsable id shares.
                    int userId;
                    if (int.TryParse(Session.CurrentUserId, out userId))
                    {
                        m_ocxScheduledMsgs.RecallGridSettings(userId);
                    }
                    else
                    {
                        m_ocxScheduledMsgs.RecallGridSettings(-1);
                    }

                    // Cleared only after the recall call returns. An exception before this line
                    // leaves the flag set, so the recall is tried again on the next activation.
                    m_FirstActivation = false;
                }
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// When the grid reports that items were deleted, the list is requeried so it shows what
        /// the database now holds.
        /// </summary>
        void m_ocxMsgs_AfterItemsDeleted(object sender, EventArgs e)
        {
            try
            {
                if (this.DesignMode)
                {
                    return;
                }

                Refetch();
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Opens a blank compose window through the services object. A null NextMDServices throws
        /// here, and the error is logged without a dialog.
        /// </summary>
        void m_ocxMsgs_ComposeNew(object sender, EventArgs e)
        {
            try
            {
                if (this.DesignMode)
                {
                    return;
                }

                this.NextMDServices.NewMailMessage();
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Like ComposeNew, but starts the message with the current patient through
        /// SendMessageWithCurrentPatient.
        /// </summary>
        void m_ocxArchivedMsgs_ComposeNewWithPatient(object sender, EventArgs e)
        {
            try
            {
                if (this.DesignMode)
                {
                    return;
                }

                this.NextMDServices.SendMessageWithCurrentPatient();
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        protected override void OnHandleDestroyed(EventArgs e)
        {
            try
            {
                if (this.DesignMode)
                {
                    return;
                }

                // Settings are saved only when a services object is set, using the same -1
                // fallback for the user id as Activate.
                if (this.NextMDServices != null)
                {
                    int userId;
                    if (int.TryParse(Session.CurrentUserId, out userId))
                    {
                        m_ocxScheduledMsgs.SaveGridSettings(userId);
                    }
                    else
                    {
                        m_ocxScheduledMsgs.SaveGridSettings(-1);
                    }

                }

                base.OnHandleDestroyed(e);
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        public override void Deactivate()
        {
            try
            {
                if (this.DesignMode)
                {
                    return;
                }

                // clean up
                base.Deactivate();

                // Runs after base.Deactivate. Grid settings are therefore saved here and again
                // when the handle is destroyed.
                int userId;
                if (int.TryParse(Session.CurrentUserId, out userId))
                {
                    m_ocxScheduledMsgs.SaveGridSettings(userId);
                }
                else
                {
                    m_ocxScheduledMsgs.SaveGridSettings(-1);
                }
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Called by inbox form when user has selected "Refresh In" from the drop-down. "In x Seconds" value is stored in parent.AutoRefreshSeconds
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

                // Skipped while a double-click open is in progress, so an auto-refresh arriving
                // during the open does not reload the grid.
                if (m_AutoRefreshEnabled)
                {
                    Refetch();
                }
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        protected override void OnEnabledChanged(EventArgs e)
        {
            try
            {
                base.OnEnabledChanged(e);

                // Only the base call does work here; nothing follows the design-mode check.
                if (this.DesignMode)
                {
                    return;
                }
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        #endregion

        #region Message Grid Implementation

        private void m_ocxMsgs_ItemDoubleClick(object sender, CommMsgsGridItemsEventArgs e)
        {
            // Saved before any checks so the finally block can restore the exact prior value,
            // whatever the open loop does.
            bool autoRefresh = m_AutoRefreshEnabled;
            
            // If we are in design mode, just return
            if( this.DesignMode == true )
            {
                return;
            }

            // If RestrictedItemsFound reports restricted items, the whole open stops and none of
            // the double-clicked items is opened.
            if( RestrictedItemsFound(e.Items, true))
                return;

            try
            {
                // Suppresses auto-refresh so OnAutoRefresh does not reload the grid while the loop
                // is still walking e.Items.
                m_AutoRefreshEnabled = false;

                // Go through the list of items to open
                foreach (NextMDCommunication message in e.Items)
                {
                    // Each message is opened by its id, with the same false argument passed for
                    // every one.
                    this.NextMDServices.ReadMailMessage(message.Id, false);
                }

            }
            catch (Exception ex)
            {
                // Unlike most handlers here, this one forces the error dialog on for this
                // exception only, then restores the shared static flag.
                bool showGui = GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = showGui;
            }
            finally
            {
                m_AutoRefreshEnabled = autoRefresh;
            }
        }

        /// <summary>
        /// Reloads the scheduled messages into the grid.
        /// </summary>
        private void Refetch()
        {
            // This function has a very specific effect on the
            // grid selection, when it is not empty. 
            // The grid will try to retain some of the previous
            // selection state.

            // If we are in design mode, just return
            if( this.DesignMode == true )
            {
                return;
            }

            try
            {
                lock (m_RefreshLock)
                {
                    //store the current state of the grid's selection
                    bool gridIsEmpty = (m_ocxScheduledMsgs.SelectionCount == 0);

                    // Without services, the grid is disabled and keeps its old rows, and no
                    // refresh event is raised.
                    if (this.NextMDServices == null)
                    {
                        m_ocxScheduledMsgs.Enabled = false;
                    }
                    else
                    {
                        m_ocxScheduledMsgs.Enabled = true;

                        NextMDCommunicationsCollection scheduledCommMsgs;

                        // Get the list of all the scheduled items
                        using (ClientDatabaseConnection db = new ClientDatabaseConnection())
                        {
                            // Filters by the current practice and user. The connection is disposed
                            // as soon as the collection returns, before the grid is touched.
                            scheduledCommMsgs = NextMDCommunicationsCollection.GetScheduledItems(
                                db
                                , Session.CurrentPracticeEmrId
                                , Session.CurrentUserId);
                        }

                        m_ocxScheduledMsgs.Data = scheduledCommMsgs;

                        // Example: with 0 rows selected, new data is bound and ClearSelection
                        // leaves 0 selected. With 2 selected, the grid keeps whatever selection it
                        // retained.
                        if (gridIsEmpty == true)
                        {
                            m_ocxScheduledMsgs.ClearSelection();
                        }

                        // raise our event
                        m_ocxScheduledMsgs_OnDataRefresh();
                    }
                }
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Gives the plugin a chance to define how deleting a message should work (since each type of message can and dosn't
        /// have different delete functionality)
        /// </summary>
        public override void Delete()
        {
            // Exceptions escaping DeleteSelectedItems, such as from building or showing the
            // confirmation prompt, are logged here without a dialog.
            try
            {
                // delete the selected item(s)
                DeleteSelectedItems();
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Deletes the currently selected item.
        /// </summary>
        private void DeleteSelectedItems()
        {
            string message;
            // Exactly one selected item is named by its subject. Any other count, zero included,
            // uses the count form; for example, 3 selected gives "Are you sure you want to delete
            // 3 items?".
            if (m_ocxScheduledMsgs.SelectedItems.Count == 1)
            {
                // The subject is formatted into the quoted prompt and the whole string is
                // HTTP-decoded, so an encoded subject appears decoded in the dialog.
                message = UtilityFunctions.HttpDecodeString(string.Format(m_sDeleteSingleMsg.Value, m_ocxScheduledMsgs.SelectedItems[0].Subject.ToString()));
            }
            else
            {
                message = string.Format(m_sDeleteMultiMsg.Value, m_ocxScheduledMsgs.SelectedItems.Count);
            }

            // The dialog title comes from the resources, and only a Yes answer deletes anything.
            if (System.Windows.Forms.MessageBox.Show(message
                    , GalraNo.NextMD.UI.Properties.Resources.GalraNo, MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
            {
                try
                {
                    // One connection and one transactional block cover all selected items.
                    // Complete is reached only after every save has succeeded.
                    using (ClientDatabaseConnection connection = new ClientDatabaseConnection())
                    using (TransactionalBlock block = new TransactionalBlock(connection))
                    {
                        foreach (NextMDCommunication item in m_ocxScheduledMsgs.SelectedItems)
                        {
                            // Each row is reloaded from the database by id, flagged IsDeleted
                            // instead of being removed, and saved under the current user.
                            NextMDCommunication comm = new NextMDCommunication(connection, item.Id);
                            comm.IsDeleted = true;
                            comm.Save(connection, Session.CurrentUser);
                        }
                        block.Complete();
                    }
                    // refresh the list
                    Refetch();
                }
                catch (Exception ex)
                {
                    GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                    ExceptionHandler.HandleException(ex);
                }
            }
        }

        /// <summary>
        /// Gives the plugin a chance to create a task from the current message (if supported, see CreateTaskSupported).
        /// </summary>
        public override void CreateTaskItem()
        {
            try
            {
                // This catch logs without a dialog, while SendSelectedTask's own catch shows one.
                SendSelectedTask();
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// attach the message to the current chart
        /// </summary>
        public override void AddToChart()
        {
            try
            {
                // Scheduled messages cannot be charted from this plugin, so the user only gets an
                // informational box.
                System.Windows.Forms.MessageBox.Show("This is a scheduled message and cannot be added to chart now.");
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Opens the selected item.
        /// </summary>
        public override void Open()
        {
            try
            {
                // Reuses the grid's own Open menu handler, passing this control as the sender and
                // null event args.
                m_ocxScheduledMsgs.m_mnuOpen_Click(this, null);
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        private void MailMessageScheduledSaved(object sender, MailMessageEventArgs e)
        {
            try
            {
                // The saved message is added to the grid in place, without requerying, before the
                // refresh event is raised.
                m_ocxScheduledMsgs.Add(e.Message);

                m_ocxScheduledMsgs_OnDataRefresh();

            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        private void m_ocxMsgs_ExtendContextMenu(object sender, ExtendContextMenuEventArgs e)
        {
            try
            {
                if (this.DesignMode)
                {
                    return;
                }

                // The extension items are moved, not copied: adding a ToolStripItem to another
                // strip removes it from m_mnuGridExtensions, which is why the while loop ends. The
                // Contains check on m_mnuRefresh stops the move from running again once the items
                // are on e.Menu.
                if (!e.Menu.Items.Contains(m_mnuRefresh))
                {
                    while (this.m_mnuGridExtensions.Items.Count > 0)
                    {
                        e.Menu.Items.Add(this.m_mnuGridExtensions.Items[0]);
                    }
                }
                // Called with false every time the context menu is extended, whether or not items
                // were moved.
                m_ocxScheduledMsgs.ReplyMenu(false);
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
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

                // Bound to the Refresh Now item (F5) in the constructor, and requeries immediately
                // regardless of the auto-refresh flag.
                Refetch();
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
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

                SendSelectedTask();
            }
            catch (Exception ex)
            {
                // Logs with the error dialog forced on and leaves the shared flag set that way.
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
            }
        }

        private void SendSelectedTask()
        {
            try
            {
                // for each of the selected messges, send them as tasks
                foreach (NextMDCommunication item in m_ocxScheduledMsgs.SelectedItems)
                {
                    NextMDCommunication comm = null;
                    // Each selected message is reloaded by id on its own short connection before a
                    // task is built from it.
                    using (ClientDatabaseConnection connection = new ClientDatabaseConnection())
                    {
                        comm = new NextMDCommunication(connection, item.Id);
                    }

                    // Every task gets this title and the same fixed identifier string in both
                    // branches; only the recipient argument differs.
                    string title = "Patient Portal Message";

                    // A message sent by a patient fills the task's recipient list with the
                    // sender's id. Other senders pass null.
                    if (comm.SenderType == DeliveryAddressType.Patient)
                    {
                        DialogResult result = this.NextMDServices.CreateNewTask(
                            new string[] { comm.SenderID }
                            , title
                            , "cf105618-c599-4f47-81a4-c5cf7a9f87da"
                            , comm.Subject
                            , false);
                        // Cancel on any task dialog stops the loop, so the remaining selected
                        // messages get no task.
                        if (result == DialogResult.Cancel)
                        {
                            break;
                        }
                    }
                    else
                    {
                        DialogResult result = this.NextMDServices.CreateNewTask(null, title, "cf105618-c599-4f47-81a4-c5cf7a9f87da", comm.Subject, false);

                        if (result == DialogResult.Cancel)
                        {
                            break;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // Errors here are shown to the user, and ShowGUI stays true for later handlers
                // that do not reset it.
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
            }
        }

        public override int NumberUnreadItems
        {
            get
            {
                // Counts every row in the grid, so each loaded scheduled message adds one, whether
                // or not it has been read.
                return m_ocxScheduledMsgs.GridRowCount;
            }
        }

        private void MailMessageContentsChanged(object sender, MailMessageEventArgs e)
        {
            try
            {
                // Any change to mail content triggers a full requery rather than an update in
                // place.
                Refetch();
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        public override void GoToChart()
        {
            try
            {
            string patientId = null;
            int count = 0;
            // With nothing selected, the method does nothing.
            if (m_ocxScheduledMsgs.SelectedItems.Count > 0)
            {


                // A restricted selection stops navigation before the database is read.
                if (RestrictedItemsFound(m_ocxScheduledMsgs.SelectedItems, true))
                    return;
                NextMDCommunication scheduledMessage = null;
                using (ClientDatabaseConnection connection = new ClientDatabaseConnection())
                {
                    // Only the first selected item is examined, even when several are selected.
                    scheduledMessage = new NextMDCommunication(connection, m_ocxScheduledMsgs.SelectedItems[0].Id);
                }
                // A patient id is taken only when the recipient list has exactly one entry and
                // that entry is a patient, so count ends at 0 or 1. Example: a single patient
                // recipient gives count 1 and navigation, while two recipients skip the loop and
                // leave patientId null.
                if (scheduledMessage != null && scheduledMessage.ToList.Count == 1)
                {
                    foreach (DeliveryAddress deliveryAddress in scheduledMessage.ToList)
                    {
                        if (deliveryAddress.AddressType == DeliveryAddressType.Patient)
                        {
                            count++;
                            patientId = deliveryAddress.AddressId;
                        }
                    }
                }
                    if (!string.IsNullOrEmpty(patientId) && count == 1)
                    {
                        NextMDServices.FireGoToPatientChart(patientId);
                    }
                    else
                    {
                        // Shown whenever no single patient recipient was found, including when the
                        // sole recipient is not a patient.
                        MessageBox.Show("This message is sent to more than one patient. Cannot open chart");
                    }
                }
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }
        #endregion
    }
}
