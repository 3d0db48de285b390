/*
 * Shows the current practice and user's appointment responses in a grid and lets the user open,
 * delete, chart, task or add them to a new encounter. Refetch builds a fresh response collection
 * through a short-lived client database connection and hands it to the grid. Activation, the
 * host's auto-refresh, the Refresh menu item and deletes all reload through Refetch. Actions that
 * work on items read the grid's SelectedItems at the moment they run. Errors go to
 * ExceptionHandler after its static ShowGUI flag is set to choose whether the user sees a dialog.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;

using GalraNo.Core.ExceptionHandling;

using GalraNo.GaldaRel;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Appointments;

namespace GalraNo.GaldaRel.UI.Plugins.EMR
{
    /// <summary>
    /// Inbox plugin whose grid, context menu and prompt strings are all created in
    /// InitializeComponent; the menu is attached to the grid, so right-clicking the grid raises
    /// m_Menu_Opening.
    /// </summary>
    internal class OutboxApptResp : InboxPluginBase
    {
        /// <summary>
        /// IT IS RECOMMENDED THAT FORMS INHERITING FROM GALDAREL BASE FORM USE THIS CONSTRUCTOR TO CALL INITALIZECOMPONENT
        /// </summary>
        public OutboxApptResp()
        {
            // Must run before anything touches m_ocxApptResponseGrid, since Refetch and every
            // handler use the grid it creates.
            InitializeComponent();
        }

        /// <summary>
        /// See base
        /// </summary>
        public override void Activate()
        {
            base.Activate();

            // Loads data as soon as the plugin becomes active, so the grid does not show stale or
            // empty content.
            Refetch();
        }

        /// <summary>
        /// See base
        /// </summary>
        public override void Deactivate()
        {
            base.Deactivate();
        }



        /// <summary>
        /// Raised periodically by the host
        /// </summary>
        public override void OnAutoRefresh()
        {
            base.OnAutoRefresh();
            // A failure here is handled with ShowGUI off inside Refetch, so a periodic reload that
            // fails does not raise a dialog each time the host calls it.
            this.Refetch();
        }

        /// <summary>
        /// Reloads the grid from the database for the current practice and user; also called after
        /// a delete so removed rows disappear.
        /// </summary>
        public void Refetch()
        {
            try
            {
                GaldaRelAppointmentResponseCollection responses;
                // The connection only lives while the collection is built; the grid is given the
                // finished collection after the connection is disposed.
                using (ClientDatabaseConnection clientConnection = new ClientDatabaseConnection())
                {
                    responses = new GaldaRelAppointmentResponseCollection(clientConnection, Session.CurrentPractice.PracticeId, Session.CurrentUser.Id);
                }
                // Reached only if loading succeeded; on an exception the grid keeps the data it
                // already had.
                m_ocxApptResponseGrid.Data = responses;
            }
            catch (Exception ex)
            {
                // Load failures are handled without a dialog because this runs on activation and
                // auto-refresh as well as on demand.
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Sets menu state from the selection count: with 0 items Open and Delete are disabled,
        /// with 1 both are enabled, with 2 or more only Delete is enabled. Refresh is never
        /// changed, so it stays available.
        /// </summary>
        private void m_Menu_Opening(object sender, CancelEventArgs e)
        {
            try
            {
                if (m_ocxApptResponseGrid.SelectedItems.Count == 0)
                {
                    m_mnuDelete.Enabled = false;
                    m_mnuOpen.Enabled = false;
                }
                else if (m_ocxApptResponseGrid.SelectedItems.Count == 1)
                {
                    m_mnuDelete.Enabled = true;
                    m_mnuOpen.Enabled = true;
                }
                else if (m_ocxApptResponseGrid.SelectedItems.Count > 1)
                {
                    m_mnuDelete.Enabled = true;
                    m_mnuOpen.Enabled = false;
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        private void m_mnuRefresh_Click(object sender, EventArgs e)
        {
            this.Refetch();
        }

        private void m_mnuDelete_Click(object sender, EventArgs e)
        {
            try
            {
                string question;
                GaldaRelAppointmentResponseCollection collection;

                // For one item the prompt quotes its message, or the placeholder text when the
                // message is null or empty. An item with an empty message gives: Are you sure you
                // want to delete "(No message)"?
                if (m_ocxApptResponseGrid.SelectedItems.Count == 1)
                {
                    string msg = m_ocxApptResponseGrid.SelectedItems[0].Message;
                    if (string.IsNullOrEmpty(msg)) { msg = m_sNoMsgText.Value; }

                    // A restricted item gets a generic prompt, so its message text is not shown.
                    question = Session.IsRestrictedItem(m_ocxApptResponseGrid.SelectedItems[0]) ?
                        m_sDeleteRestrictedMsg.Value : 
                        string.Format(m_sDeleteMsgSingle.Value, msg);
                }
                else
                {
                    // Two or more items give a count prompt; 3 selected items give: Are you sure
                    // you want to delete 3 items?
                    question = string.Format(m_sDeleteMsgMulti.Value, 
                        m_ocxApptResponseGrid.SelectedItems.Count);
                }

                if (DialogResult.Yes == MessageBox.Show(question, Properties.Resources.GalraNo, 
                    MessageBoxButtons.YesNo, MessageBoxIcon.Question))
                {
                    using (ClientDatabaseConnection clientConnection = new ClientDatabaseConnection())
                    {
                        // The selection collection is marked deleted as a whole and then persisted
                        // under the current user on the open connection.
                        collection = m_ocxApptResponseGrid.SelectedItems;
                        if (collection != null)
                        {
                            collection.MarkAllDeleted();
                            collection.DeleteSubset(clientConnection, Session.CurrentUser);
                        }
                    }
                    // Runs only when the user answered Yes, so the grid reloads without the
                    // deleted rows.
                    Refetch();
                }
            }
            catch (Exception ex)
            {
                // Delete was started directly by the user, so the failure is shown rather than
                // handled silently.
                ExceptionHandler.ShowGUI = true; // let the user know we were unable to delete
                ExceptionHandler.HandleException(ex);
            }
        }

        private void m_mnuOpen_Click(object sender, EventArgs e)
        {
            try
            {
                // Stops before any form is created when RestrictedItemsFound reports restricted
                // items in the selection.
                if (RestrictedItemsFound(m_ocxApptResponseGrid.SelectedItems, true))
                {
                    return;
                }

                frmAppointmentRequest dlg = CreateInstance<frmAppointmentRequest>();
                // CreateInstance may return null, in which case nothing is opened.
                if (dlg == null) { return; }

                dlg.Mode = frmAppointmentRequest.Modes.ViewingResponse;

                // set the form in motion
                GaldaRelAppointmentResponseCollection selected = m_ocxApptResponseGrid.SelectedItems;
                // Selection A, B, C is added as C, B, A.
                for (int i = selected.Count - 1; i >= 0; i--) // insert in reverse order because form handles FIFO
                {
                    dlg.AppointmentQueue.Add(selected[i].Id);
                }
                ShowForm(dlg);
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = true; // let the user know we were unable to open the appointment
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Opens only the first item carried in the event arguments, while the restricted check is
        /// made against the grid's current selection.
        /// </summary>
        private void m_ocxApptResponseGrid_ItemsDoubleClick(object sender, ApptResponseGridEventArgs e)
        {
            try
            {
                if (RestrictedItemsFound(m_ocxApptResponseGrid.SelectedItems, true))
                {
                    return;
                }

                frmAppointmentRequest dlg = CreateInstance<frmAppointmentRequest>();
                if (dlg == null) { return; }

                dlg.Mode = frmAppointmentRequest.Modes.ViewingResponse;

                // set the form in motion
                dlg.AppointmentQueue.Add(e.Items[0].Id);
                ShowForm(dlg);
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = true; // let the user know we were unable to open the appointment
                ExceptionHandler.HandleException(ex);
            }

        }

        /// <summary>
        /// Goes through DeleteSelectedItems, not the menu handler, so the two delete paths differ
        /// in how items are flagged and when the grid reloads.
        /// </summary>
        public override void Delete()
        {
            try
            {
                this.DeleteSelectedItems();
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// See base.
        /// </summary>
        public override void CreateTaskItem()
        {
            // Creates one task per selected response through SendSelectedTask.
            try
            {
                this.SendSelectedTask();
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }
        /// <summary>
        /// See base.
        /// </summary>
        public override void AddToChart()
        {
            try
            {
                // Adds the selection to a new encounter; AddSelectedToNewEncounter does its own
                // check for restricted items.
                this.AddSelectedToNewEncounter();
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }
        /// <summary>
        /// See base.
        /// </summary>
        public override void GoToChart()
        {
            try
            {
                // Only the first selected response is used; its appointment request is loaded to
                // find the patient whose chart is opened.
                if (m_ocxApptResponseGrid.SelectedItems.Count > 0)
                {
                    if (RestrictedItemsFound(m_ocxApptResponseGrid.SelectedItems, true))
                    {
                        return;
                    }

                    using (ClientDatabaseConnection clientConnection = new ClientDatabaseConnection())
                    {
                        GaldaRelAppointmentRequest request = new GaldaRelAppointmentRequest(clientConnection,
                            m_ocxApptResponseGrid.SelectedItems[0].AppointmentId);
                        if (request != null)
                        {
                            // Passes the request's PatientId to GaldaRelServices, which opens that
                            // patient's chart.
                            GaldaRelServices.FireGoToPatientChart(request.PatientId);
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
        /// See base.
        /// </summary>
        public override void Open()
        {
            try
            {
                // The menu handler ignores its arguments, so passing this and null is enough to
                // run the same open logic.
                this.m_mnuOpen_Click(this, null);
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Same prompt rules as the menu delete, but each selected item is flagged with IsDeleted
        /// one by one before DeleteSubset saves them.
        /// </summary>
        private void DeleteSelectedItems()
        {
            bool ShowGUI;
            try
            {
                string question;
                if (m_ocxApptResponseGrid.SelectedItems.Count == 1)
                {
                    string msg = m_ocxApptResponseGrid.SelectedItems[0].Message;
                    if (string.IsNullOrEmpty(msg)) { msg = m_sNoMsgText.Value; }
                    question = Session.IsRestrictedItem(m_ocxApptResponseGrid.SelectedItems[0]) ?
                        m_sDeleteRestrictedMsg.Value :
                        string.Format(m_sDeleteMsgSingle.Value, msg);
                }
                else
                {
                    question = string.Format(m_sDeleteMsgMulti.Value, m_ocxApptResponseGrid.SelectedItems.Count);
                }

                if (DialogResult.Yes == MessageBox.Show(question, Properties.Resources.GalraNo, MessageBoxButtons.YesNo, MessageBoxIcon.Question))
                {
                    using (ClientDatabaseConnection clientConnection = new ClientDatabaseConnection())
                    {
                        foreach (GaldaRelAppointmentResponse item in m_ocxApptResponseGrid.SelectedItems)
                        {
                            item.IsDeleted = true;
                        }
                        m_ocxApptResponseGrid.SelectedItems.DeleteSubset(clientConnection, Session.CurrentUser);
                    }
                }
                // Runs whether the user answered Yes or No, so the grid reloads either way.
                Refetch();
            }
            catch (Exception ex)
            {
                // Saves the caller's ShowGUI setting, handles the error without a dialog, then
                // restores the setting so callers' later handling is unchanged.
                ShowGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
                ExceptionHandler.ShowGUI = ShowGUI;
            }
        }

        private void SendSelectedTask()
        {
            try
            {
                // Each response gets its own connection and its own task dialog, in selection
                // order.
                foreach (GaldaRelAppointmentResponse response in m_ocxApptResponseGrid.SelectedItems)
                {
                    using (ClientDatabaseConnection clientConnection = new ClientDatabaseConnection())
                    {
                        // The request is loaded only to supply the patient id for the task.
                        GaldaRelAppointmentRequest request = 
                            new GaldaRelAppointmentRequest(clientConnection, response.AppointmentId);

                        // The restricted flag of each response is passed to CreateNewTask along
                        // with its text.
                        if (GaldaRelServices.CreateNewTask(new string[] { request.PatientId},
                            "Appointment request", "c1836f42-f079-4fc3-8167-83e621deb88d", response.ToString(),
                            Session.IsRestrictedItem(response)) == DialogResult.Cancel)
                        {
                            // Cancelling one task dialog stops the loop, so no tasks are created
                            // for the remaining selected responses.
                            break;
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
        private void AddSelectedToNewEncounter()
        {
            if (m_ocxApptResponseGrid.SelectedItems.Count > 0)
            {
                if (RestrictedItemsFound(m_ocxApptResponseGrid.SelectedItems, true))
                {
                    return;
                }

                // Shows the wait cursor and repaints before the database work starts, so the
                // change is visible while the UI thread is busy.
                this.Cursor = Cursors.WaitCursor;
                this.Refresh();
                try
                {
                    using (ClientDatabaseConnection clientConnection = new ClientDatabaseConnection())
                    {
                        GaldaRelAppointmentRequest request;
                        // One connection is shared by every selected response; a request is loaded
                        // for each, but only responses that are not restricted are added to a new
                        // encounter under the session's provider and location.
                        foreach (GaldaRelAppointmentResponse response in m_ocxApptResponseGrid.SelectedItems)
                        {
                            request = new GaldaRelAppointmentRequest(clientConnection,
                                response.AppointmentId);

                            if (!Session.IsRestrictedItem(response))
                            {
                                PatientChart.AddApptRequestToNewEncounter(clientConnection, Session.CurrentUser, Session.CurrentEnterpriseEmrId, request,
                                    Session.CurrentEmrProviderId, Session.CurrentEmrLocationId);
                            }
                        }
                    }
                }
                catch (Exception ex)
                {
                    // The user asked for this action, so failures are shown.
                    ExceptionHandler.ShowGUI = true;
                    ExceptionHandler.HandleException(ex);
                }
                finally
                {
                    // Restores the cursor whether the loop finished or threw.
                    this.Cursor = Cursors.Default;
                }
            }
        }
        /// <summary>
        /// lets the plugin know that it is about to have an item selected
        /// </summary>
        public override void FireOnInboxSelected()
        {
            // Passes the notice on to the grid; any exception it throws is discarded without being
            // handled or shown.
            try { m_ocxApptResponseGrid.FireOnInboxSelected(); }
            catch (Exception) { }
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            // Disposes the designer container, which owns the context menu created with it.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(OutboxApptResp));
            this.m_ocxApptResponseGrid = new ocxApptResponseGrid();
            this.m_Menu = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.m_mnuOpen = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuRefresh = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuDelete = new System.Windows.Forms.ToolStripMenuItem();
            this.m_sNoMsgText = new GalraNo.GaldaRel.UI.LocalizableString();
            this.m_sDeleteMsgSingle = new GalraNo.GaldaRel.UI.LocalizableString();
            this.m_sDeleteMsgMulti = new GalraNo.GaldaRel.UI.LocalizableString();
            this.m_sDeleteRestrictedMsg = new GalraNo.GaldaRel.UI.LocalizableString();
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxApptResponseGrid)).BeginInit();
            this.m_Menu.SuspendLayout();
            this.SuspendLayout();
            // 
            // m_ocxApptResponseGrid
            // 
            this.m_ocxApptResponseGrid.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.m_ocxApptResponseGrid.BackColor = System.Drawing.Color.White;
            this.m_ocxApptResponseGrid.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.m_ocxApptResponseGrid.ContextMenuStrip = this.m_Menu;
            this.m_ocxApptResponseGrid.Location = new System.Drawing.Point(0, 0);
            this.m_ocxApptResponseGrid.Margin = new System.Windows.Forms.Padding(0);
            this.m_ocxApptResponseGrid.Name = "m_ocxApptResponseGrid";
            this.m_ocxApptResponseGrid.Size = new System.Drawing.Size(456, 300);
            this.m_ocxApptResponseGrid.TabIndex = 0;
            this.m_ocxApptResponseGrid.ItemsDoubleClick += new GalraNo.GaldaRel.UI.ApptResponseGridEventHandler(this.m_ocxApptResponseGrid_ItemsDoubleClick);
            // 
            // m_Menu
            // 
            this.m_Menu.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_mnuOpen,
            this.m_mnuRefresh,
            this.m_mnuDelete});
            this.m_Menu.Name = "contextMenuStrip1";
            this.m_Menu.Size = new System.Drawing.Size(133, 70);
            this.m_Menu.Opening += new System.ComponentModel.CancelEventHandler(this.m_Menu_Opening);
            // 
            // m_mnuOpen
            // 
            this.m_mnuOpen.Name = "m_mnuOpen";
            this.m_mnuOpen.Size = new System.Drawing.Size(132, 22);
            this.m_mnuOpen.Text = "&Open";
            this.m_mnuOpen.Click += new System.EventHandler(this.m_mnuOpen_Click);
            // 
            // m_mnuRefresh
            // 
            this.m_mnuRefresh.Image = ((System.Drawing.Image)(resources.GetObject("m_mnuRefresh.Image")));
            this.m_mnuRefresh.Name = "m_mnuRefresh";
            this.m_mnuRefresh.ShortcutKeys = System.Windows.Forms.Keys.F5;
            this.m_mnuRefresh.Size = new System.Drawing.Size(132, 22);
            this.m_mnuRefresh.Text = "&Refresh";
            this.m_mnuRefresh.Click += new System.EventHandler(this.m_mnuRefresh_Click);
            // 
            // m_mnuDelete
            // 
            this.m_mnuDelete.Image = ((System.Drawing.Image)(resources.GetObject("m_mnuDelete.Image")));
            this.m_mnuDelete.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.m_mnuDelete.Name = "m_mnuDelete";
            this.m_mnuDelete.ShortcutKeys = System.Windows.Forms.Keys.Delete;
            this.m_mnuDelete.Size = new System.Drawing.Size(132, 22);
            this.m_mnuDelete.Text = "Delete";
            this.m_mnuDelete.Click += new System.EventHandler(this.m_mnuDelete_Click);
            // 
            // m_sNoMsgText
            // 
            this.m_sNoMsgText.Description = null;
            this.m_sNoMsgText.Value = "(No message)";
            // 
            // m_sDeleteMsgSingle
            // 
            this.m_sDeleteMsgSingle.Description = null;
            this.m_sDeleteMsgSingle.Value = "Are you sure you want to delete \"{0}\"?";
            // 
            // m_sDeleteMsgMulti
            // 
            this.m_sDeleteMsgMulti.Description = null;
            this.m_sDeleteMsgMulti.Value = "Are you sure you want to delete {0} items?";
            // 
            // m_sDeleteRestrictedMsg
            // 
            this.m_sDeleteRestrictedMsg.Description = null;
            this.m_sDeleteRestrictedMsg.Value = "Are you sure you want to delete the restricted item?";
            // 
            // OutboxApptResp
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.m_ocxApptResponseGrid);
            this.Name = "OutboxApptResp";
            this.Size = new System.Drawing.Size(456, 300);
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxApptResponseGrid)).EndInit();
            this.m_Menu.ResumeLayout(false);
            this.ResumeLayout(false);

        }
        #endregion

        /// <summary>
        /// Container passed to the context menu constructor so Dispose can release it.
        /// </summary>
        private System.ComponentModel.IContainer components;
        /// <summary>
        /// The response grid that every action reads SelectedItems from and that Refetch fills.
        /// </summary>
        private ocxApptResponseGrid m_ocxApptResponseGrid;
        private System.Windows.Forms.ContextMenuStrip m_Menu;
        private System.Windows.Forms.ToolStripMenuItem m_mnuRefresh;
        private System.Windows.Forms.ToolStripMenuItem m_mnuDelete;
        private System.Windows.Forms.ToolStripMenuItem m_mnuOpen;
        /// <summary>
        /// Placeholder used in the single-item delete prompt when a response has no message.
        /// </summary>
        private GalraNo.GaldaRel.UI.LocalizableString m_sNoMsgText;
        /// <summary>
        /// Format string whose {0} is replaced by the item's message or the placeholder.
        /// </summary>
        private GalraNo.GaldaRel.UI.LocalizableString m_sDeleteMsgSingle;
        /// <summary>
        /// Format string whose {0} is replaced by the number of selected items.
        /// </summary>
        private GalraNo.GaldaRel.UI.LocalizableString m_sDeleteMsgMulti;
        /// <summary>
        /// Prompt used for a single restricted item so its message is not shown.
        /// </summary>
        private GalraNo.GaldaRel.UI.LocalizableString m_sDeleteRestrictedMsg;
    }
}
