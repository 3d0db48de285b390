/*
 * Hosts an enrollment request grid in outbox mode, with a context menu for opening, deleting and
 * refreshing items and five "Include ..." filter toggles. The constructor wires the grid and menu
 * events and switches on every grid filter. The first Activate replaces those filters with the
 * user's saved preferences and recalls the grid layout, and every Activate reloads the grid.
 * Toggling a filter saves the preferences, copies the menu checks into the grid and refreshes it.
 * Deactivate and handle destruction save the grid layout. The ShowItemsEventsEnabled flag stops
 * changes made in code from re-entering the toggle handler.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.NextMD.Models;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Core;
using GalraNo.NextMD.Data;
using GalraNo.Core.ExceptionHandling;

namespace GalraNo.NextMD.UI.Plugins
{
    /// <summary>
    /// The class receives a service provider through IServiceConsumer and exposes IServiceProvider
    /// through explicit members, alongside the inbox plugin contract it inherits.
    /// </summary>
    internal class OutboxEnrollments : InboxPluginBase, IServiceConsumer, System.IServiceProvider
    {
        #region IServiceConsumer Members

        System.IServiceProvider IServiceConsumer.ServiceProvider
        {
            get { return m_ServiceProvider; }
            set { m_ServiceProvider = value; }
        }

        /// <summary>
        /// An explicit interface member cannot be reached through this, so the call binds to an
        /// inherited GetService and does not recurse into this method.
        /// </summary>
        object System.IServiceProvider.GetService(Type serviceType)
        {
            return this.GetService(serviceType);
        }

        #endregion

        /// <summary>
        /// Backing delegate for OnDataRefresh. It is null while nothing is subscribed, so any code
        /// that raises it must check for null first.
        /// </summary>
        private InboxPluginBaseRefreshEvent hd;
        private bool m_AutoRefreshEnabled;
        /// <summary>
        /// True from construction until the first Activate has loaded the saved filters and
        /// recalled the grid layout.
        /// </summary>
        private bool m_FirstActivation;
        private bool m_GridEventsEnabled;
        private bool m_RefreshMenuEnabled;
        private System.IServiceProvider m_ServiceProvider;

        private System.ComponentModel.IContainer components;
        private ocxEnrollmentRequestGrid m_ocxEnrollmentRequestGrid;
        private System.Windows.Forms.ContextMenuStrip m_Menu;
        private System.Windows.Forms.ToolStripMenuItem m_mnuOpen;
        private System.Windows.Forms.ToolStripMenuItem m_mnuRefreshNow;
        private System.Windows.Forms.ToolStripMenuItem m_mnuDelete;
        private System.Windows.Forms.ToolStripMenuItem forwardToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem m_mnuGoToChart;
        private System.Windows.Forms.ToolStripMenuItem m_mnuAddToNewEncounter;
        private System.Windows.Forms.ToolStripMenuItem m_mnuAddToExistingEncounter;
        private System.Windows.Forms.ToolStripMenuItem m_mnuAddToEncounter;
        private System.Windows.Forms.ToolStripMenuItem m_mnuSendTaskTo;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripMenuItem m_mnuShowPendingItems;
        private System.Windows.Forms.ToolStripMenuItem m_mnuShowAcceptedItems;
        private System.Windows.Forms.ToolStripMenuItem m_mnuShowRejectedItems;
        private System.Windows.Forms.ToolStripMenuItem m_mnuShowDeletedItems;
        private System.Windows.Forms.ToolStripMenuItem m_mnuShowForwarded;

        /// <summary>
        /// The accessors avoid a lock. Each pass reads the current delegate, builds a combined or
        /// reduced copy and publishes it with CompareExchange only if hd has not changed in the
        /// meantime. If another thread swapped hd first, the loop retries with the newer value, so
        /// no concurrent subscription is lost.
        /// </summary>
        public event InboxPluginBaseRefreshEvent OnDataRefresh
        {
            add
            {
                InboxPluginBaseRefreshEvent helper = this.hd;
                InboxPluginBaseRefreshEvent prevHandler;
                InboxPluginBaseRefreshEvent newHandler;
                do
                {
                    prevHandler = helper;
                    newHandler = (InboxPluginBaseRefreshEvent)Delegate.Combine(prevHandler, value);
                    helper = System.Threading.Interlocked.CompareExchange(ref this.hd, newHandler, prevHandler);
                }
                while (helper != prevHandler);
            }

            remove
            {
                InboxPluginBaseRefreshEvent helper = this.hd;
                InboxPluginBaseRefreshEvent prevHandler;
                InboxPluginBaseRefreshEvent newHandler;
                do
                {
                    prevHandler = helper;
                    newHandler = (InboxPluginBaseRefreshEvent)Delegate.Remove(prevHandler, value);
                    helper = System.Threading.Interlocked.CompareExchange(ref this.hd, newHandler, prevHandler);
                }
                while (helper != prevHandler);
            }
        }


        public OutboxEnrollments()
        {
            InitializeComponent();

            // Refreshes of the grid are re-raised to this control's subscribers, and items opened
            // in the grid go through the handler below.
            m_ocxEnrollmentRequestGrid.OnDataRefresh += m_ocxEnrollmentRequestGrid_OnDataRefresh;
            m_ocxEnrollmentRequestGrid.OnItemOpened += new GalraNo.GaldaRel.Models.OpenSelected(m_ocxEnrollmentRequestGrid_OnItemOpened);
            m_mnuShowPendingItems.CheckedChanged += ShowItems_CheckedChanged;
            m_mnuShowAcceptedItems.CheckedChanged += ShowItems_CheckedChanged;
            m_mnuShowRejectedItems.CheckedChanged += ShowItems_CheckedChanged;
            m_mnuShowForwarded.CheckedChanged += ShowItems_CheckedChanged;
            m_mnuShowDeletedItems.CheckedChanged += ShowItems_CheckedChanged;
            // Turned on only after every CheckedChanged handler is attached. Setting it to false
            // is how the methods below change Checked without starting a save and refresh.
            ShowItemsEventsEnabled = true;

            if (!DesignMode)
            {
                // Runs after InitializeComponent, so this overrides the designer's false values
                // and all five filters start on. LoadSettings later replaces them with the menu
                // check states.
                m_ocxEnrollmentRequestGrid.IncludeNewAndPendingItems = m_ocxEnrollmentRequestGrid.IncludeDeletedItems = m_ocxEnrollmentRequestGrid.IncludeAcceptedItems = m_ocxEnrollmentRequestGrid.IncludeRejectedItems  =  m_ocxEnrollmentRequestGrid.IncludeForwardedItems= true;
                m_ocxEnrollmentRequestGrid.InboxType = InboxType.enOutbox;
            }

            m_FirstActivation = true;

        }

        /// <summary>
        /// Ignores design-time calls and null items. Otherwise it passes the request to
        /// NextMDServices and then reloads the grid. Any exception is sent to ExceptionHandler
        /// instead of escaping the grid's event.
        /// </summary>
        void m_ocxEnrollmentRequestGrid_OnItemOpened(IEnrollmentRequest item)
        {
            try
            {
                if (DesignMode || item == null)
                {
                    return;
                }
                NextMDServices.HandleEnrollmentRequest(item);
                m_ocxEnrollmentRequestGrid.RefreshData();
            }
            catch (Exception ex)
            {
                // The try/catch handlers in this class clear ShowGUI before handing the exception
                // on, so a failure inside a UI callback does not propagate.
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Raises OnDataRefresh with no arguments whenever the grid reports a refresh.
        /// </summary>
        void m_ocxEnrollmentRequestGrid_OnDataRefresh()
        {
            if (hd != null)
            {
                hd();
            }
        }

        /// <summary>
        /// Does not set e.Cancel, so the menu always opens.
        /// </summary>
        private void m_Menu_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            try
            {
                if (this.DesignMode) return;
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        private void m_mnuOpen_Click(object sender, EventArgs e)
        {
            this.Open();
        }

        public override void Open()
        {
            this.m_ocxEnrollmentRequestGrid.OpenSelectedItem();
        }

        /// <summary>
        /// Reloads the grid after deleting so the rows shown match the new data.
        /// </summary>
        public override void Delete()
        {
            this.m_ocxEnrollmentRequestGrid.DeleteSelectedItems();
            this.m_ocxEnrollmentRequestGrid.RefreshData();
        }

        private void m_mnuDelete_Click(object sender, EventArgs e)
        {
            this.Delete();
        }

        private void m_mnuRefreshNow_Click(object sender, EventArgs e)
        {
            this.m_ocxEnrollmentRequestGrid.RefreshData();
        }

        /// <summary>
        /// Returns at once when events are disabled, which is the case while LoadSettings or
        /// SaveSettings set Checked in code. The order matters: preferences are saved first, and
        /// because SaveSettings catches its own errors, the grid filters still update if the save
        /// fails.
        /// </summary>
        void ShowItems_CheckedChanged(object sender, EventArgs e)
        {
            if (DesignMode || !ShowItemsEventsEnabled)
            {
                return;
            }

            bool showItemsEventsEnabled = ShowItemsEventsEnabled;
            // Trace of the flag: this method saves true and sets false. SaveSettings then saves
            // false, sets false and restores false. The finally block here puts true back.
            ShowItemsEventsEnabled = false;
            try
            {
                SaveSettings();

                m_ocxEnrollmentRequestGrid.IncludeNewAndPendingItems = m_mnuShowPendingItems.Checked;
                m_ocxEnrollmentRequestGrid.IncludeAcceptedItems = m_mnuShowAcceptedItems.Checked;
                m_ocxEnrollmentRequestGrid.IncludeRejectedItems = m_mnuShowRejectedItems.Checked;
                m_ocxEnrollmentRequestGrid.IncludeForwardedItems = m_mnuShowForwarded.Checked;
                m_ocxEnrollmentRequestGrid.IncludeDeletedItems = m_mnuShowDeletedItems.Checked;
                m_ocxEnrollmentRequestGrid.RefreshData(); //Get colors right
                m_ocxEnrollmentRequestGrid.RefreshData(); //for some reason, we need a second RefreshData call to make the width columns right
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
        /// A nesting-safe gate. Every method that clears it stores the old value first and restores
        /// it in finally, so an inner call cannot re-enable events early.
        /// </summary>
        bool ShowItemsEventsEnabled { get; set; }

        /// <summary>
        /// Each filter is written as "True" or "False" (bool.ToString) under the "NextMD" section,
        /// the user's login id and an "OutboxEnrollments/..." key. It is written only when the item
        /// is visible, so a hidden filter keeps its previously stored value. All preferences are
        /// then persisted through one connection, which the using block disposes.
        /// </summary>
        void SaveSettings()
        {
            bool showItemsEventsEnabled = ShowItemsEventsEnabled;
            ShowItemsEventsEnabled = false;
            try
            {
                // A ToolStripItem's Visible also depends on its owning strip being shown. The
                // check therefore passes while the menu is open, as it is when a filter is
                // clicked.
                if (m_mnuShowPendingItems.Visible)
                {
                    Session.CurrentUserPreferences.SetItem("NextMD", Session.CurrentUser.LoginId, "OutboxEnrollments/Include Pending Items", m_mnuShowPendingItems.Checked.ToString(), Session.CurrentUserId);
                }
                if (m_mnuShowAcceptedItems.Visible)
                {
                    Session.CurrentUserPreferences.SetItem("NextMD", Session.CurrentUser.LoginId, "OutboxEnrollments/Include Accepted Items", m_mnuShowAcceptedItems.Checked.ToString(), Session.CurrentUserId);
                }
                if (m_mnuShowRejectedItems.Visible)
                {
                    Session.CurrentUserPreferences.SetItem("NextMD", Session.CurrentUser.LoginId, "OutboxEnrollments/Include Rejected Items", m_mnuShowRejectedItems.Checked.ToString(), Session.CurrentUserId);
                }
                if (m_mnuShowForwarded.Visible)
                {
                    Session.CurrentUserPreferences.SetItem("NextMD", Session.CurrentUser.LoginId, "OutboxEnrollments/Include Forwarded Items", m_mnuShowForwarded.Checked.ToString(), Session.CurrentUserId);
                }
                if (m_mnuShowDeletedItems.Visible)
                {
                    Session.CurrentUserPreferences.SetItem("NextMD", Session.CurrentUser.LoginId, "OutboxEnrollments/Include Deleted Items", m_mnuShowDeletedItems.Checked.ToString(), Session.CurrentUserId);
                }

                // Save runs even when no SetItem call ran, so it always writes the current
                // preferences for the user.
                using (ClientDatabaseConnection conn = new ClientDatabaseConnection())
                {
                    Session.CurrentUserPreferences.Save<ConfigurationOption>(conn, Session.CurrentUser);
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
        /// Saves the grid layout under the numeric user id. An id that does not parse as an int,
        /// for example "abc", is saved under -1 instead.
        /// </summary>
        protected override void OnHandleDestroyed(EventArgs e)
        {
            try
            {
                if (DesignMode) return;

                int userId;
                if (int.TryParse(Session.CurrentUserId, out userId))
                {
                    m_ocxEnrollmentRequestGrid.SaveGridSettings(userId);
                }
                else
                {
                    m_ocxEnrollmentRequestGrid.SaveGridSettings(-1);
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
        /// Lets the base deactivate first, then saves the layout with the same id rule as
        /// OnHandleDestroyed: "42" gives 42, and a non-numeric id gives -1.
        /// </summary>
        public override void Deactivate()
        {
            try
            {
                if (DesignMode) return;

                base.Deactivate();
                int userId;
                if (int.TryParse(Session.CurrentUserId, out userId))
                {
                    m_ocxEnrollmentRequestGrid.SaveGridSettings(userId);
                }
                else
                {
                    m_ocxEnrollmentRequestGrid.SaveGridSettings(-1);
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Saved filters are loaded before the layout is recalled. The first-activation flag is
        /// cleared only after both succeed, so an exception leaves it true and the next Activate
        /// tries again. The grid is reloaded on every activation.
        /// </summary>
        public override void Activate()
        {
            try
            {
                if (DesignMode) return;

                base.Activate();

                if (m_FirstActivation)
                {
                    LoadSettings();
                    int userId;
                    if (int.TryParse(Session.CurrentUserId, out userId))
                    {
                        m_ocxEnrollmentRequestGrid.RecallGridSettings(userId);
                    }
                    else
                    {
                        m_ocxEnrollmentRequestGrid.RecallGridSettings(-1);
                    }
                    m_FirstActivation = false;
                }

                this.m_ocxEnrollmentRequestGrid.RefreshData();
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// For each filter, it reads the stored string and applies it only if bool.TryParse accepts
        /// it; a missing or malformed value leaves the menu check as it is. The grid flag is then
        /// set from the menu check in every case. For example, with the designer defaults, Pending
        /// is hidden and unchecked, so IncludeNewAndPendingItems becomes false and overrides the
        /// constructor's true.
        /// </summary>
        void LoadSettings()
        {
            string setting;
            bool valueFromSetting;

            bool showItemsEventsEnabled = ShowItemsEventsEnabled;
            // Disabled so that setting Checked below fires CheckedChanged without
            // ShowItems_CheckedChanged saving and refreshing in the middle of loading.
            ShowItemsEventsEnabled = false;
            try
            {
                // Pending is tested with Visible, while the other four use Available, which
                // reflects only the item's own visibility setting and not whether the menu is
                // shown.
                if (m_mnuShowPendingItems.Visible)
                {
                    setting = Session.CurrentUserPreferences.GetItem("NextMD", Session.CurrentUser.LoginId, "OutboxEnrollments/Include Pending Items");
                    if (bool.TryParse(setting, out valueFromSetting))
                    {
                        m_mnuShowPendingItems.Checked = valueFromSetting;
                    }
                }
                m_ocxEnrollmentRequestGrid.IncludeNewAndPendingItems = m_mnuShowPendingItems.Checked;

                if (m_mnuShowAcceptedItems.Available)
                {
                    setting = Session.CurrentUserPreferences.GetItem("NextMD", Session.CurrentUser.LoginId, "OutboxEnrollments/Include Accepted Items");
                    if (bool.TryParse(setting, out valueFromSetting))
                    {
                        m_mnuShowAcceptedItems.Checked = valueFromSetting;
                    }
                }
                m_ocxEnrollmentRequestGrid.IncludeAcceptedItems = m_mnuShowAcceptedItems.Checked;

                if (m_mnuShowRejectedItems.Available)
                {
                    setting = Session.CurrentUserPreferences.GetItem("NextMD", Session.CurrentUser.LoginId, "OutboxEnrollments/Include Rejected Items");
                    if (bool.TryParse(setting, out valueFromSetting))
                    {
                        m_mnuShowRejectedItems.Checked = valueFromSetting;
                    }
                }
                m_ocxEnrollmentRequestGrid.IncludeRejectedItems = m_mnuShowRejectedItems.Checked;

                if (m_mnuShowForwarded.Available)
                {
                    setting = Session.CurrentUserPreferences.GetItem("NextMD", Session.CurrentUser.LoginId, "OutboxEnrollments/Include Forwarded Items");
                    if (bool.TryParse(setting, out valueFromSetting))
                    {
                        m_mnuShowForwarded.Checked = valueFromSetting;
                    }
                }
                m_ocxEnrollmentRequestGrid.IncludeForwardedItems = m_mnuShowForwarded.Checked;

                if (m_mnuShowDeletedItems.Available)
                {
                    setting = Session.CurrentUserPreferences.GetItem("NextMD", Session.CurrentUser.LoginId, "OutboxEnrollments/Include Deleted Items");
                    if (bool.TryParse(setting, out valueFromSetting))
                    {
                        m_mnuShowDeletedItems.Checked = valueFromSetting;
                    }
                }
                m_ocxEnrollmentRequestGrid.IncludeDeletedItems = m_mnuShowDeletedItems.Checked;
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
        /// Passes the count through from the grid without caching it.
        /// </summary>
        public override int NumberUnreadItems
        {
            get { return m_ocxEnrollmentRequestGrid.UnreadItemsCount; }
        }

        /// <summary>
        /// The components container owns the context menu, because the menu was created with it, so
        /// disposing the container also disposes the menu.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary>
        /// Designer setup. Accepted and Rejected start checked and visible. Pending, Deleted and
        /// Forwarded start hidden, disabled and unchecked. The menu is attached to the grid as its
        /// context menu, with F5 bound to refresh and Delete to delete. All grid filters start
        /// false, and the constructor then turns them on.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(OutboxEnrollments));
            this.m_Menu = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.m_mnuOpen = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuRefreshNow = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuDelete = new System.Windows.Forms.ToolStripMenuItem();
            this.forwardToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuGoToChart = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuAddToNewEncounter = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuAddToExistingEncounter = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuAddToEncounter = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuSendTaskTo = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.m_mnuShowPendingItems = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuShowAcceptedItems = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuShowRejectedItems = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuShowDeletedItems = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuShowForwarded = new System.Windows.Forms.ToolStripMenuItem();
            this.m_ocxEnrollmentRequestGrid = new ocxEnrollmentRequestGrid();
            this.m_Menu.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxEnrollmentRequestGrid)).BeginInit();
            this.SuspendLayout();
            // 
            // m_Menu
            // 
            this.m_Menu.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_mnuOpen,
            this.m_mnuRefreshNow,
            this.m_mnuDelete,
            this.forwardToolStripMenuItem,
            this.m_mnuGoToChart,
            this.m_mnuAddToNewEncounter,
            this.m_mnuAddToExistingEncounter,
            this.m_mnuAddToEncounter,
            this.m_mnuSendTaskTo,
            this.toolStripSeparator1,
            this.m_mnuShowPendingItems,
            this.m_mnuShowAcceptedItems,
            this.m_mnuShowRejectedItems,
            this.m_mnuShowDeletedItems,
            this.m_mnuShowForwarded});
            this.m_Menu.Name = "m_Menu";
            this.m_Menu.Size = new System.Drawing.Size(246, 340);
            this.m_Menu.Opening += new System.ComponentModel.CancelEventHandler(this.m_Menu_Opening);
            // 
            // m_mnuOpen
            // 
            this.m_mnuOpen.Name = "m_mnuOpen";
            this.m_mnuOpen.Size = new System.Drawing.Size(245, 22);
            this.m_mnuOpen.Text = "&Open";
            this.m_mnuOpen.Click += new System.EventHandler(this.m_mnuOpen_Click);
            // 
            // m_mnuRefreshNow
            // 
            this.m_mnuRefreshNow.Image = ((System.Drawing.Image)(resources.GetObject("m_mnuRefreshNow.Image")));
            this.m_mnuRefreshNow.Name = "m_mnuRefreshNow";
            this.m_mnuRefreshNow.ShortcutKeys = System.Windows.Forms.Keys.F5;
            this.m_mnuRefreshNow.Size = new System.Drawing.Size(245, 22);
            this.m_mnuRefreshNow.Text = "&Refresh Now";
            this.m_mnuRefreshNow.Click += new System.EventHandler(this.m_mnuRefreshNow_Click);
            // 
            // m_mnuDelete
            // 
            this.m_mnuDelete.Image = ((System.Drawing.Image)(resources.GetObject("m_mnuDelete.Image")));
            this.m_mnuDelete.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.m_mnuDelete.Name = "m_mnuDelete";
            this.m_mnuDelete.ShortcutKeys = System.Windows.Forms.Keys.Delete;
            this.m_mnuDelete.Size = new System.Drawing.Size(245, 22);
            this.m_mnuDelete.Text = "&Delete";
            this.m_mnuDelete.Click += new System.EventHandler(this.m_mnuDelete_Click);
            // 
            // forwardToolStripMenuItem
            // 
            this.forwardToolStripMenuItem.Name = "forwardToolStripMenuItem";
            this.forwardToolStripMenuItem.Size = new System.Drawing.Size(245, 22);
            this.forwardToolStripMenuItem.Text = "&Forward";
            this.forwardToolStripMenuItem.Visible = false;
            // 
            // m_mnuGoToChart
            // 
            this.m_mnuGoToChart.Name = "m_mnuGoToChart";
            this.m_mnuGoToChart.Size = new System.Drawing.Size(245, 22);
            this.m_mnuGoToChart.Text = "Go To Chart";
            this.m_mnuGoToChart.Visible = false;
            // 
            // m_mnuAddToNewEncounter
            // 
            this.m_mnuAddToNewEncounter.Name = "m_mnuAddToNewEncounter";
            this.m_mnuAddToNewEncounter.Size = new System.Drawing.Size(245, 22);
            this.m_mnuAddToNewEncounter.Text = "Add to Chart, New Encounter";
            this.m_mnuAddToNewEncounter.Visible = false;
            // 
            // m_mnuAddToExistingEncounter
            // 
            this.m_mnuAddToExistingEncounter.Name = "m_mnuAddToExistingEncounter";
            this.m_mnuAddToExistingEncounter.Size = new System.Drawing.Size(245, 22);
            this.m_mnuAddToExistingEncounter.Text = "&Add to Chart, Existing Encounter";
            this.m_mnuAddToExistingEncounter.Visible = false;
            // 
            // m_mnuAddToEncounter
            // 
            this.m_mnuAddToEncounter.Name = "m_mnuAddToEncounter";
            this.m_mnuAddToEncounter.Size = new System.Drawing.Size(245, 22);
            this.m_mnuAddToEncounter.Text = "Add To Encounter";
            this.m_mnuAddToEncounter.Visible = false;
            // 
            // m_mnuSendTaskTo
            // 
            this.m_mnuSendTaskTo.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.m_mnuSendTaskTo.Name = "m_mnuSendTaskTo";
            this.m_mnuSendTaskTo.Size = new System.Drawing.Size(245, 22);
            this.m_mnuSendTaskTo.Text = "Send Task To ...";
            this.m_mnuSendTaskTo.Visible = false;
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(242, 6);
            // 
            // m_mnuShowPendingItems
            // 
            this.m_mnuShowPendingItems.CheckOnClick = true;
            this.m_mnuShowPendingItems.Enabled = false;
            this.m_mnuShowPendingItems.Name = "m_mnuShowPendingItems";
            this.m_mnuShowPendingItems.Size = new System.Drawing.Size(245, 22);
            this.m_mnuShowPendingItems.Text = "Include &Pending Items";
            this.m_mnuShowPendingItems.Visible = false;
            // 
            // m_mnuShowAcceptedItems
            // 
            this.m_mnuShowAcceptedItems.Checked = true;
            this.m_mnuShowAcceptedItems.CheckOnClick = true;
            this.m_mnuShowAcceptedItems.CheckState = System.Windows.Forms.CheckState.Checked;
            this.m_mnuShowAcceptedItems.Name = "m_mnuShowAcceptedItems";
            this.m_mnuShowAcceptedItems.Size = new System.Drawing.Size(245, 22);
            this.m_mnuShowAcceptedItems.Text = "Include &Accepted Items";
            // 
            // m_mnuShowRejectedItems
            // 
            this.m_mnuShowRejectedItems.Checked = true;
            this.m_mnuShowRejectedItems.CheckOnClick = true;
            this.m_mnuShowRejectedItems.CheckState = System.Windows.Forms.CheckState.Checked;
            this.m_mnuShowRejectedItems.Name = "m_mnuShowRejectedItems";
            this.m_mnuShowRejectedItems.Size = new System.Drawing.Size(245, 22);
            this.m_mnuShowRejectedItems.Text = "Include &Rejected Items";
            // 
            // m_mnuShowDeletedItems
            // 
            this.m_mnuShowDeletedItems.CheckOnClick = true;
            this.m_mnuShowDeletedItems.Enabled = false;
            this.m_mnuShowDeletedItems.Name = "m_mnuShowDeletedItems";
            this.m_mnuShowDeletedItems.Size = new System.Drawing.Size(245, 22);
            this.m_mnuShowDeletedItems.Text = "Include &Deleted Items";
            this.m_mnuShowDeletedItems.Visible = false;
            // 
            // m_mnuShowForwarded
            // 
            this.m_mnuShowForwarded.CheckOnClick = true;
            this.m_mnuShowForwarded.Enabled = false;
            this.m_mnuShowForwarded.Name = "m_mnuShowForwarded";
            this.m_mnuShowForwarded.Size = new System.Drawing.Size(245, 22);
            this.m_mnuShowForwarded.Text = "Include For&warded Items";
            this.m_mnuShowForwarded.Visible = false;
            // 
            // m_ocxEnrollmentRequestGrid
            // 
            this.m_ocxEnrollmentRequestGrid.AutoSize = true;
            this.m_ocxEnrollmentRequestGrid.AwaitingPatientActionFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.m_ocxEnrollmentRequestGrid.AwaitingPracticeActionFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
            this.m_ocxEnrollmentRequestGrid.BookedFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.m_ocxEnrollmentRequestGrid.CanceledFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Italic);
            this.m_ocxEnrollmentRequestGrid.ContextMenuStrip = this.m_Menu;
            this.m_ocxEnrollmentRequestGrid.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_ocxEnrollmentRequestGrid.IncludeAcceptedItems = false;
            this.m_ocxEnrollmentRequestGrid.IncludeDeletedItems = false;
            this.m_ocxEnrollmentRequestGrid.IncludeForwardedItems = false;
            this.m_ocxEnrollmentRequestGrid.IncludeNewAndPendingItems = false;
            this.m_ocxEnrollmentRequestGrid.IncludeRejectedItems = false;
            this.m_ocxEnrollmentRequestGrid.Location = new System.Drawing.Point(0, 0);
            this.m_ocxEnrollmentRequestGrid.Margin = new System.Windows.Forms.Padding(0);
            this.m_ocxEnrollmentRequestGrid.Name = "m_ocxEnrollmentRequestGrid";
            this.m_ocxEnrollmentRequestGrid.PendingFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
            this.m_ocxEnrollmentRequestGrid.RestrictedItemsFont = null;
            this.m_ocxEnrollmentRequestGrid.Size = new System.Drawing.Size(616, 287);
            this.m_ocxEnrollmentRequestGrid.TabIndex = 0;
            // 
            // OutboxEnrollments
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.m_ocxEnrollmentRequestGrid);
            this.Margin = new System.Windows.Forms.Padding(4);
            this.Name = "OutboxEnrollments";
            this.Size = new System.Drawing.Size(616, 287);
            this.m_Menu.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxEnrollmentRequestGrid)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion
    }
}
