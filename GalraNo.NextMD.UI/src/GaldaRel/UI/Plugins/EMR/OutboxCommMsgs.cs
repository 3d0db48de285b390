/*
 * Shows the signed-in user's sent portal messages for the current practice in a grid, and turns
 * grid events and host commands into calls on GaldaRelServices. Activate and auto-refresh reload
 * the list through Refetch, which swaps a newly fetched collection into the grid and disposes the
 * old one. Grid layout is recalled on the first activation and saved on deactivation and handle
 * destruction. The key is the user id when it parses as an integer, and -1 otherwise. Open, reply,
 * chart and go-to-chart actions first ask RestrictedItemsFound about the items and stop when it
 * reports a restriction.
 */
using System;
using System.Windows.Forms;
using GalraNo.Core.ExceptionHandling;
using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Defs;
using GalraNo.GaldaRel.Managers;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.UI.Plugins;
using GalraNo.GaldaRel.UI.Controls;


namespace GalraNo.GaldaRel.UI.Plugins.EMR
{
    /// <summary>
    /// Outbox view: lists the current user's sent portal messages and routes open, reply, delete,
    /// compose, charting, task and go-to-chart actions through the grid and GaldaRelServices.
    /// </summary>
    internal class OutboxCommMsgs : InboxPluginBase
    {
        /// <summary>
        /// Set in the constructor and cleared after the first Activate, so saved grid settings are
        /// recalled once rather than on every activation.
        /// </summary>
        private bool m_FirstActivation;
        private System.ComponentModel.IContainer components;

        public OutboxCommMsgs()
            : base()
        {
            this.InitializeComponent();
            // ComposeNew, ComposeNewWithPatient and Reply are wired here, while AfterItemsDeleted
            // and ItemDoubleClick are wired inside InitializeComponent.
            this.m_ocxCommMsgsGrid.ComposeNew += new EventHandler(m_ocxCommMsgsGrid_ComposeNew);
            this.m_ocxCommMsgsGrid.ComposeNewWithPatient += new EventHandler(m_ocxCommMsgsGrid_ComposeNewWithPatient);
            this.m_ocxCommMsgsGrid.Reply += new CommMsgsGridItemsEventHandler(m_ocxCommMsgsGrid_Reply);
            this.m_FirstActivation = true;
            // InitializeComponent has already run, so these lines replace its designer values: the
            // address column is relabelled and the delivery-date and To columns are hidden.
            this.m_ocxCommMsgsGrid.ColumnFromHeaderText = "To";
            this.m_ocxCommMsgsGrid.ShowDeliveryDate = false;
            this.m_ocxCommMsgsGrid.ShowToField = false;
        }

        public override void Activate()
        {
            base.Activate();
            if (this.DesignMode)
                return;
            
            // The list is reloaded on every activation, and saved settings are recalled
            // afterwards, on top of the loaded data.
            this.Refetch();
            if (this.m_FirstActivation)
            {
                int recallInt;
                // Settings are stored per numeric user id. An id such as "abc" fails TryParse and
                // falls back to the shared -1 slot.
                if (int.TryParse(Session.CurrentUserId, out recallInt))
                    this.m_ocxCommMsgsGrid.RecallGridSettings(recallInt);
                else //settings associated with no user
                    this.m_ocxCommMsgsGrid.RecallGridSettings(-1);
                this.m_FirstActivation = false;
            }
        }
        
        public override void OnAutoRefresh()
        {
            base.OnAutoRefresh();
            this.Refetch();
        }


        public override void Deactivate()
        {
            try
            {
                // At design time the method returns before base.Deactivate runs and before any
                // settings are saved.
                if (this.DesignMode)
                    return;
                base.Deactivate();

                int recallInt;
                if (int.TryParse(Session.CurrentUserId, out recallInt))
                    this.m_ocxCommMsgsGrid.SaveGridSettings(recallInt);
                else //settings associated with no user
                    this.m_ocxCommMsgsGrid.SaveGridSettings(-1);
            }
            catch (Exception x)
            {
                // Clears ExceptionHandler.ShowGUI before handling the error and leaves it cleared;
                // unlike the double-click handler, it does not restore the earlier value.
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(x);
            }
        }

        protected override void OnHandleDestroyed(EventArgs e)
        {
            try
            {
                if (this.DesignMode)
                    return;

                // Settings are saved only when GaldaRelServices is set, using the same
                // user-id-or-minus-one key as Activate and Deactivate.
                if (this.GaldaRelServices != null)
                {
                    int recallInt;
                    if (int.TryParse(Session.CurrentUserId, out recallInt))
                        this.m_ocxCommMsgsGrid.SaveGridSettings(recallInt);
                    else //settings associated with no user
                        this.m_ocxCommMsgsGrid.SaveGridSettings(-1);
                }
                base.OnHandleDestroyed(e);
            }
            catch (Exception x)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(x);
            }
        }
        /// <summary>
        /// Fetches sent items for the current practice and user on a connection that is disposed
        /// straight after the fetch, then hands the new collection to the grid.
        /// </summary>
        private void Refetch()
        {
            try
            {
                GaldaRelCommunicationsCollection fetchedMail;
                using (ClientDatabaseConnection conn = new ClientDatabaseConnection())
                    fetchedMail = GaldaRelCommunicationsCollection.GetPracticeUserSentItems(conn, Session.CurrentPractice.Id, Session.CurrentUserId);
                // The using statement captures the grid's current collection, assigns the new one,
                // then disposes the captured one. If the grid held no data, old is null and using
                // skips disposal.
                using (GaldaRelCommunicationsCollection old = this.m_ocxCommMsgsGrid.Data)
                    this.m_ocxCommMsgsGrid.Data = fetchedMail;
            }
            catch (Exception x)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(x);
            }
        }

        private void m_ocxCommMsgsGrid_ItemDoubleClick(object sender, CommMsgsGridItemsEventArgs e)
        {
            string patientId;
            bool showgui;

            try
            {
                using (ClientDatabaseConnection conn = new ClientDatabaseConnection())
                {
                    // Each message gets its RestrictionIndicator before the check below. For a
                    // non-patient sender, the patient id is looked up from the original message;
                    // for a patient sender, patientId stays empty and the empty string is passed
                    // to PatientRestrictionInd.
                    foreach (GaldaRelCommunication msg in e.Items)
                    {
                        patientId = string.Empty;
                        if (msg.SenderType != DeliveryAddressType.Patient)
                        {
                            patientId = GaldaRelCommunication.GetOriMsgPatientId(conn, msg.Id);
                        }
                        msg.RestrictionIndicator = this.GaldaRelServices.PatientRestrictionInd(patientId);
                    }
                }
                // If RestrictedItemsFound reports a restriction, no message in the batch is
                // opened, including the unrestricted ones.
                if (RestrictedItemsFound(e.Items, true)) return;
                foreach (GaldaRelCommunication info in e.Items)
                    this.GaldaRelServices.ReadMailMessage(info.Id);
            }
            catch (Exception x)
            {
                // Saves ShowGUI, forces it on for this error, then puts back the previous value so
                // the other handlers' setting survives.
                showgui = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(x);
                ExceptionHandler.ShowGUI = showgui;
            }
        }

        private void m_ocxCommMsgsGrid_AfterItemsDeleted(object sender, EventArgs e)
        {
            // Reloading after deletion gives the grid a fresh collection without the removed rows.
            this.Refetch();
        }

        private void m_ocxCommMsgsGrid_ComposeNew(object sender, EventArgs e)
        {
            if (this.DesignMode)
                return;
            this.GaldaRelServices.NewMailMessage();
        }

        private void m_ocxCommMsgsGrid_Reply(object sender, CommMsgsGridItemsEventArgs e)
        {
            if (this.DesignMode)
                return;

            // This marking runs outside the try block, so exceptions from the lookup are not
            // passed to ExceptionHandler here.
            using (ClientDatabaseConnection conn = new ClientDatabaseConnection())
            {
                foreach (GaldaRelCommunication msg in e.Items)
                {
                    string patientId = string.Empty;
                    if (msg.SenderType != DeliveryAddressType.Patient)
                    {
                        patientId = GaldaRelCommunication.GetOriMsgPatientId(conn, msg.Id);
                    }
                    msg.RestrictionIndicator = this.GaldaRelServices.PatientRestrictionInd(patientId);
                }
            }
            if (RestrictedItemsFound(e.Items, true)) return;

            try
            {
                // Replies go out one message at a time; an exception stops the remaining replies
                // and reaches the catch.
                foreach (GaldaRelCommunication commMsg in e.Items)
                    this.GaldaRelServices.ReplyMessage(commMsg);
            }
            catch (Exception x)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(x);
            }
        }
 
        private void m_ocxCommMsgsGrid_ComposeNewWithPatient(object sender, EventArgs e)
        {
            try
            {
                if (this.DesignMode)
                    return;
                this.GaldaRelServices.SendMessageWithCurrentPatient();
            }
            catch (Exception x)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(x);
            }
        }

        public override void Delete()
        {
            try
            {
                // The grid does the deletion. Its AfterItemsDeleted event is wired to the handler
                // that calls Refetch.
                this.m_ocxCommMsgsGrid.DeleteSelectedItems();
            }
            catch (Exception x)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(x);
            }
        }

        public override void AddToChart()
        {
            try
            {
                this.AddSelectedToNewEncounter();
            }
            catch (Exception x)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(x);
            }
        }

        public override void CreateTaskItem()
        {
            try
            {
                this.SendSelectedTask();
            }
            catch (Exception x)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(x);
            }
        }

        private void SendSelectedTask()
        {

            try
            {
                string subject;
                GaldaRelCommunication commMsg;
                string patientId;

                // Opens one task dialog per selected message. Each message is reloaded by id on
                // its own connection to read SenderType and, for a non-patient sender, the patient
                // id of the original message.
                foreach (GaldaRelCommunication info in this.m_ocxCommMsgsGrid.SelectedItems)
                {
                    commMsg = null;
                    patientId = string.Empty;
                    using (ClientDatabaseConnection conn = new ClientDatabaseConnection())
                    {
                        commMsg = new GaldaRelCommunication(conn, info.Id);

                        if (commMsg.SenderType != DeliveryAddressType.Patient)
                        {
                            patientId = GaldaRelCommunication.GetOriMsgPatientId(conn, commMsg.Id);
                        }
                    }

                    // The patient for the task is chosen in order: the sender id if the sender is
                    // a patient, else the looked-up patient id, else null. The subject, the fixed
                    // identifier string and the Session.IsRestrictedItem flag are the same in all
                    // three branches.
                    subject = "Patient Portal Message";
                    if (commMsg.SenderType == DeliveryAddressType.Patient)
                    {
                        // Choosing Cancel in any dialog breaks the loop, so later selected
                        // messages get no task.
                        if (this.GaldaRelServices.CreateNewTask(new string[] { commMsg.SenderID }, subject, "cf105618-c599-4f47-81a4-c5cf7a9f87da", commMsg.Subject, Session.IsRestrictedItem(info)) == DialogResult.Cancel)
                            break;
                    }
                    else if (!string.IsNullOrEmpty(patientId))
                    {
                        if (this.GaldaRelServices.CreateNewTask(new string[] { patientId }, subject, "cf105618-c599-4f47-81a4-c5cf7a9f87da", commMsg.Subject, Session.IsRestrictedItem(info)) == DialogResult.Cancel)
                            break;
                    }
                    else if (this.GaldaRelServices.CreateNewTask(null, subject, "cf105618-c599-4f47-81a4-c5cf7a9f87da", commMsg.Subject, Session.IsRestrictedItem(info)) == DialogResult.Cancel)
                            break;
                }


            }
            catch (Exception x)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(x);
            }
        }


        private void AddSelectedToNewEncounter()
        {
            try
            {
                if (this.m_ocxCommMsgsGrid.SelectedItems.Count > 0)
                {
                    // The restriction check ends the method before any connection or transaction
                    // is opened.
                    if (RestrictedItemsFound(this.m_ocxCommMsgsGrid.SelectedItems, true)) return;
                    // One connection and one TransactionalBlock cover every selected message.
                    // tb.Complete is reached only if the whole loop runs without throwing.
                    using (ClientDatabaseConnection conn = new ClientDatabaseConnection())

                    using (TransactionalBlock tb = new TransactionalBlock(conn))
                    {

                        foreach (GaldaRelCommunication item in this.m_ocxCommMsgsGrid.SelectedItems)
                        {
                            // Each message is reloaded with the extra true argument. If its ToList
                            // comes back empty, it is rebuilt as a DeliveryList on this connection
                            // before charting.
                            GaldaRelCommunication msg = new GaldaRelCommunication(conn, item.Id, true);
                            if (msg.ToList.Count == 0)
                                msg.ToList = new DeliveryList(conn, msg);

                            // Runs once per message inside the loop. An empty result throws
                            // InvalidOperationException, which the catch below handles, and
                            // tb.Complete is then skipped.
                            EMRPreferenceCollection emrpref = new EMRPreferenceCollection(conn, new string[] { "701" }, "-1");
                            if (emrpref.Count == 0)
                                throw new InvalidOperationException("Invalid configuration: EMRPatientEmailPath not found.");


                            PatientChart.AddMessage(conn, Session.CurrentUser, Session.CurrentEnterpriseEmrId, msg, Session.CurrentEmrProviderId, Session.CurrentEmrLocationId);
                            // MailMessageCharted is raised for each message right after it is
                            // charted, before the transaction completes.
                            GaldaRelEvents.MailMessageCharted.Raise(this, new MailMessageEventArgs(msg));
                        }
                        tb.Complete();
                    }
                }
            }
            catch (Exception x)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(x);
            }
        }
        public override void GoToChart()
        {
            try
            {
                string patientId = null;
                int count = 0;

                if (this.m_ocxCommMsgsGrid.SelectedItems.Count > 0)
                {
                    if (RestrictedItemsFound(this.m_ocxCommMsgsGrid.SelectedItems, true)) return;
                    GaldaRelCommunication cmd = null;
                    using (ClientDatabaseConnection conn = new ClientDatabaseConnection())
                        cmd = new GaldaRelCommunication(conn, this.m_ocxCommMsgsGrid.SelectedItems[0].Id);

                    // A patient id is kept only when the message has exactly one recipient and
                    // that recipient is a patient. For example, a single patient recipient gives
                    // count 1 and the chart opens; two recipients skip the loop and lead to the
                    // message box.
                    if (cmd != null && cmd.ToList.Count == 1)
                    {
                        foreach (DeliveryAddress da in cmd.ToList)
                        {
                            if (da.AddressType == DeliveryAddressType.Patient)
                            {
                                count += 1;
                                patientId = da.AddressId;
                            }
                        }
                    }

                    if (!string.IsNullOrEmpty(patientId) && count == 1)
                        this.GaldaRelServices.FireGoToPatientChart(patientId);
                    else
                        MessageBox.Show("This message is sent to more than one patient. Cannot open chart");
                }

            }
            catch (Exception x)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(x);
            }
        }
        public override void Open()
        {
            try
            {
                if (RestrictedItemsFound(this.m_ocxCommMsgsGrid.SelectedItems, true)) return;
                // Opening reuses the grid's own Open menu handler, passing this control as the
                // sender and null event args.
                this.m_ocxCommMsgsGrid.m_mnuOpen_Click(this, null);
            }
            catch (Exception x)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(x);
            }
        }

        public override void FireOnInboxSelected()
        {
            try
            {
                // Any exception thrown by the grid here is discarded without being reported.
                this.m_ocxCommMsgsGrid.FireOnInboxSelected();
            }
            catch (Exception)
            {
            }
        }

        private ocxCommMsgsGrid m_ocxCommMsgsGrid;

        /// <summary>
        /// Disposes the designer components container when it exists, then lets the base class
        /// dispose the control.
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
        /// Builds the grid, docks it to fill this control and wires AfterItemsDeleted and
        /// ItemDoubleClick. The constructor then replaces several of these column settings.
        /// </summary>
        private void InitializeComponent()
        {
            this.m_ocxCommMsgsGrid = new ocxCommMsgsGrid();
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxCommMsgsGrid)).BeginInit();
            this.SuspendLayout();
            // 
            // m_ocxCommMsgsGrid
            // 
            this.m_ocxCommMsgsGrid.BackColor = System.Drawing.Color.White;
            this.m_ocxCommMsgsGrid.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.m_ocxCommMsgsGrid.ColumnFromHeaderText = "From";
            this.m_ocxCommMsgsGrid.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_ocxCommMsgsGrid.GridLinesColor = System.Drawing.Color.Gainsboro;
            this.m_ocxCommMsgsGrid.Location = new System.Drawing.Point(0, 0);
            this.m_ocxCommMsgsGrid.Margin = new System.Windows.Forms.Padding(0);
            this.m_ocxCommMsgsGrid.Name = "m_ocxCommMsgsGrid";
            this.m_ocxCommMsgsGrid.ReadItemsFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.m_ocxCommMsgsGrid.RepliedItemsFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.m_ocxCommMsgsGrid.ShowCharted = true;
            this.m_ocxCommMsgsGrid.ShowComplete = true;
            this.m_ocxCommMsgsGrid.ShowDeleteMenu = true;
            this.m_ocxCommMsgsGrid.ShowDeliveryDate = true;
            this.m_ocxCommMsgsGrid.ShowToField = true;
            this.m_ocxCommMsgsGrid.ShowPriority = true;
            this.m_ocxCommMsgsGrid.ShowReceived = false;
            this.m_ocxCommMsgsGrid.ShowSent = true;
            this.m_ocxCommMsgsGrid.ShowStatus = false;
            this.m_ocxCommMsgsGrid.ShowSubject = true;
            this.m_ocxCommMsgsGrid.Size = new System.Drawing.Size(472, 253);
            this.m_ocxCommMsgsGrid.TabIndex = 0;
            this.m_ocxCommMsgsGrid.UnreadItemsFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.m_ocxCommMsgsGrid.AfterItemsDeleted += new System.EventHandler(this.m_ocxCommMsgsGrid_AfterItemsDeleted);
            this.m_ocxCommMsgsGrid.ItemDoubleClick += new GalraNo.GaldaRel.UI.CommMsgsGridItemsEventHandler(this.m_ocxCommMsgsGrid_ItemDoubleClick);
            // 
            // OutboxCommMsgs
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.m_ocxCommMsgsGrid);
            this.Name = "OutboxCommMsgs";
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxCommMsgsGrid)).EndInit();
            this.ResumeLayout(false);

        }
    }
}
