/*
 * Shows the current user's draft messages in a grid and handles the inbox actions on them. Refetch
 * loads the drafts through a short-lived client database connection and hands them to the grid; it
 * runs on load, from the Refresh menu, after the grid deletes items, after this control deletes
 * drafts and when the host calls PopulateWithData. Application-wide events keep the grid current
 * in between: a saved draft is added and a sent message is removed. Each handler catches its own
 * exceptions and passes them to ExceptionHandler with ShowGUI set to false.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using GalraNo.Core.ExceptionHandling;
using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.UI.Properties;




namespace GalraNo.GaldaRel.UI.Plugins.EMR
{
   

    internal partial class DraftCommMsgs : InboxPluginBase
    {
        /// <summary>
        /// Raised through m_ocxCommMsgsGrid_OnDataRefresh, both when the grid reports a refresh and
        /// after a saved draft is added here.
        /// </summary>
        public event InboxPluginBaseRefreshEvent OnDataRefresh;

        public DraftCommMsgs()
        {
            try
            {
                // Required for Windows Form Designer support
                InitializeComponent();
                // The grid raises these events and this control supplies the draft-specific
                // behaviour for each.
                m_ocxCommMsgsGrid.AfterItemsDeleted += m_ocxCommMsgsGrid_AfterItemsDeleted;
                m_ocxCommMsgsGrid.ComposeNew += m_ocxCommMsgsGrid_ComposeNew;
                m_ocxCommMsgsGrid.ComposeNewWithPatient += m_ocxCommMsgsGrid_ComposeNewWithPatient;
                m_ocxCommMsgsGrid.ExtendContextMenu += m_ocxCommMsgsGrid_ExtendContextMenu;
                m_ocxCommMsgsGrid.ItemDoubleClick += m_ocxCommMsgsGrid_ItemDoubleClick;
                m_ocxCommMsgsGrid.OnDataRefresh += new GalraNo.NextMD.UI.Plugins.InboxPluginBaseRefreshEvent(m_ocxCommMsgsGrid_OnDataRefresh);
                // These subscriptions update the grid in place when drafts are saved or sent
                // elsewhere, without a database round trip.
                GaldaRelEvents.MailMessageDraftSaved.Subscribe(MailMessageDraftSaved);
                GaldaRelEvents.MailMessageSent.Subscribe(MailMessageSent);
            }
            catch (Exception exc)
            {
                // A failure while building the control is handed on without a dialog, so the
                // control may still appear but lack some of its wiring.
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exc);
            }
        }

        void m_ocxCommMsgsGrid_OnDataRefresh()
        {
            try
            {
                // With no subscribers the event is null, and nothing is raised.
                if (OnDataRefresh != null)
                    OnDataRefresh();
            }
            catch (Exception exc)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exc);
            }
        }

        void MailMessageSent(object sender, MailMessageEventArgs e)
        {
            try
            {
                // A sent message is no longer a draft, so it is dropped from the grid.
                m_ocxCommMsgsGrid.Remove(e.Message);
            }
            catch (Exception exc)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exc);
            }
        }

        void MailMessageDraftSaved(object sender, MailMessageEventArgs e)
        {
            try
            {
                // After the new draft is added, the refresh is relayed so listeners see the
                // change.
                m_ocxCommMsgsGrid.Add(e.Message);
                m_ocxCommMsgsGrid_OnDataRefresh();
            }
            catch (Exception exc)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exc);
            }
        }

        void m_ocxCommMsgsGrid_ExtendContextMenu(object sender, ExtendContextMenuEventArgs e)
        {
            try
            {
                m_ocxCommMsgsGrid.ReplyMenu(false);
                // This handler runs each time the menu opens, so the check stops Refresh from
                // being added again on every opening.
                if (!e.Menu.Items.Contains(m_mnuRefresh))
                    e.Menu.Items.Add(m_mnuRefresh);
            }
            catch (Exception exc)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exc);
            }
        }

        void m_ocxCommMsgsGrid_AfterItemsDeleted(object sender, EventArgs e)
        {
            try
            {
                // The grid has already removed the items, so the list is reloaded from the
                // database.
                Refetch();
            }
            catch (Exception exc)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exc);
            }
        }

        void m_ocxCommMsgsGrid_ItemDoubleClick(object sender, CommMsgsGridItemsEventArgs e)
        {
            try
            {
                // If RestrictedItemsFound reports any restricted item, none of the double-clicked
                // items is opened.
                if (RestrictedItemsFound(e.Items, true)) return;
                foreach (var item in e.Items)
                {
                    // Each item is opened in turn, using its Id.
                    this.GaldaRelServices.ReadMailMessage(item.Id);
                }
            }
            catch (Exception exc)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exc);
            }
        }

        void m_ocxCommMsgsGrid_ComposeNew(object sender, EventArgs e)
        {
            try
            {
                this.GaldaRelServices.NewMailMessage();
            }
            catch (Exception exc)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exc);
            }
        }

        void m_ocxCommMsgsGrid_ComposeNewWithPatient(object sender, EventArgs e)
        {
            try
            {
                // The host services are not available in the designer.
                if (DesignMode) return;

                this.GaldaRelServices.SendMessageWithCurrentPatient();
            }
            catch (Exception exc)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exc);
            }
        }

        protected override void OnLoad(EventArgs e)
        {
            try
            {
                base.OnLoad(e);
                // The first fetch happens once the base load has run.
                Refetch();
            }
            catch (Exception exc)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exc);
            }
        }

        /// <summary>
        /// Public entry point that lets the host trigger the same reload as Refresh.
        /// </summary>
        public void PopulateWithData()
        {
            Refetch();
        }

        

        public void Refetch()
        {
            try
            {
                if (DesignMode) return;

                // Without services the grid is disabled and keeps whatever data it last held.
                if (GaldaRelServices == null)
                {
                    m_ocxCommMsgsGrid.Enabled = false;
                    return;
                }


                GaldaRelCommunicationsCollection items = null;


                // An earlier call may have disabled the grid, so it is enabled again on every path
                // that reaches this point.
                m_ocxCommMsgsGrid.Enabled = true;


                using (ClientDatabaseConnection db = new ClientDatabaseConnection())
                {
                    // Fetches the drafts of the signed-in user, queried with the User address
                    // type; the connection is disposed before the grid receives the collection.
                    items = GaldaRelCommunicationsCollection.GetDraftItems(db, Session.CurrentUserId, DeliveryAddressType.User);
                }

                m_ocxCommMsgsGrid.Data = items;
            }
            catch (Exception exc)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exc);
            }

        }

        private void m_mnuRefresh_Click(object sender, EventArgs e)
        {
            try
            {
                Refetch();
            }
            catch (Exception exc)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exc);
            }
        }

        private void DeleteSelectedItems()
        {
            string sMsg;

            // Any count other than one, zero included, uses the multi-item text; for example, 3
            // selected items give "Are you sure you want to delete 3 items?".
            if (m_ocxCommMsgsGrid.SelectedItems.Count == 1)
            {
                sMsg = string.Format(m_sDeleteSingleMsg.Value);
            }
            else
            {
                sMsg = string.Format(m_sDeleteMultiMsg.Value, m_ocxCommMsgsGrid.SelectedItems.Count.ToString());
            }

            // Answering No leaves every item unchanged. The prompt runs outside the try, so an
            // error here reaches the caller's own catch.
            if (System.Windows.Forms.MessageBox.Show(sMsg, Resources.GalraNo, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                == DialogResult.Yes)
            {
                try
                {
                    using (ClientDatabaseConnection db = new ClientDatabaseConnection())
                    {
                        // Complete is reached only after every item has saved; an exception from
                        // any Save skips it.
                        using (TransactionalBlock transactionalBlock = new TransactionalBlock(db))
                        {

                            foreach (GaldaRelCommunication item in m_ocxCommMsgsGrid.SelectedItems)
                            {
                                // Drafts are flagged as deleted and saved, not removed from the
                                // database.
                                item.IsDeleted = true;
                                item.Save(db, Session.CurrentUser);
                            }

                            transactionalBlock.Complete();
                        }

                    }

                    // Reloading after the connection closes makes the flagged drafts drop out of
                    // the grid.
                    Refetch();
                }
                catch (Exception exc)
                {
                    ExceptionHandler.ShowGUI = false;
                    ExceptionHandler.HandleException(exc);
                }
            }

        }

        private void deleteDraftToolStripMenuItem_Click(object sender, EventArgs e)
        {

            try
            {
                DeleteSelectedItems();
            }
            catch (Exception exc)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exc);
            }
        }

        public override void Delete()
        {
            try
            {
                DeleteSelectedItems();
            }
            catch (Exception exc)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exc);
            }
        }

        public override void Open()
        {
            try
            {
                // Reuses the grid's own Open menu handler, passing null event arguments.
                m_ocxCommMsgsGrid.m_mnuOpen_Click(this, null);
            }
            catch (Exception exc)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exc);
            }
        }

        public override int NumberUnreadItems
        {
            get
            {
                 // Returns the grid's row count, so every draft shown counts toward this number.
                 return m_ocxCommMsgsGrid.GridRowCount;
            }
        }

        public override void GoToChart()
        {
            try
            {
                //Only open chart if the message is addressed to exactly one patient
                string patientId = null;
                // Counts the patient recipients and keeps the address of the last one found.
                int nNoOfPatients = 0;
                // With nothing selected the method does nothing.
                if (m_ocxCommMsgsGrid.SelectedItems.Count > 0)
                {
                    if (RestrictedItemsFound(m_ocxCommMsgsGrid.SelectedItems, true)) return;

                    GaldaRelCommunication comms = null;
                    using (ClientDatabaseConnection db = new ClientDatabaseConnection())
                    {
                        // Only the first selected item is examined; it is reloaded from the
                        // database to get its recipient list.
                        comms = new GaldaRelCommunication(db, m_ocxCommMsgsGrid.SelectedItems[0].Id);
                    }
                    if (comms != null && comms.ToList.Count > 0)
                    {
                        foreach (DeliveryAddress adr in comms.ToList)
                        {
                            if (adr.AddressType == DeliveryAddressType.Patient)
                            {
                                nNoOfPatients++;
                                patientId = adr.AddressId;
                            }
                        }
                    }

                    // The chart opens only for exactly one patient recipient; for example, two
                    // patient addresses give a count of 2, and the message box is shown.
                    if (!string.IsNullOrEmpty(patientId) && nNoOfPatients == 1)
                    {
                        this.GaldaRelServices.FireGoToPatientChart(patientId);
                    }
                    else
                    {
                        System.Windows.Forms.MessageBox.Show("This message is sent to more than one patient. Cannot open chart");
                    }

                }

            }
            catch (Exception exc)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exc);
            }
        }

        public override void AddToChart()
        {
            try
            {
                // Drafts are never added to a chart; this only shows a notice.
                System.Windows.Forms.MessageBox.Show("This is a draft message and cannot be added to chart now.");
            }
            catch (Exception exc)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exc);
            }

        }
    }
}
