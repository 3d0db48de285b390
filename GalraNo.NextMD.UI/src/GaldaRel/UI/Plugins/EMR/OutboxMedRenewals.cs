/*
 * Shows the medication renewal transactions the current practice has sent, in a grid, and lets the
 * user open, delete, chart, or make tasks from the selected rows. Refetch reloads the whole list
 * when the plugin is activated, when it auto-refreshes, and when Refresh is clicked. The routing
 * rules it needs are loaded once and kept in m_RoutingRules. The menu handlers and the plugin
 * interface overrides all read the grid's SelectedItems. Deletes ask for confirmation, write to
 * the database, and then take the rows out of the grid.
 */
using System;
using System.Windows.Forms;
using GalraNo.GaldaRel.Data;
using GalraNo.Core.ExceptionHandling;
using GalraNo.GaldaRel.Medications;
using GalraNo.GaldaRel.Practice;
using System.Collections.Generic;
using GalraNo.GaldaRel.Communications;

namespace GalraNo.GaldaRel.UI.Plugins.EMR
{
	
	#region OutboxMedRenewals
	
    /// <summary>
    /// This class allows the user to view the Medication Renewals that he/she has sent.
	/// For each medication renewal, the user can see the patient, date/time the request was sent, 
	/// the response the user sent back to the clinician requesting the renewal, the time of the 
	/// response and the recipient of the medication renewal.  
	/// The user can double click on a medication renewal request to see, read-only, what was 
	/// requested and what has been responded back to the clinician.
    /// </summary>
    internal class OutboxMedRenewals : InboxPluginBase
    {
        #region Fields
        /// <summary>
        /// Routing rules for the current user, practice and the medication renewal category.
        /// Refetch builds them on its first run and reuses them on every later refresh, and nothing
        /// here resets them.
        /// </summary>
        UserRoutingRulesCollection m_RoutingRules;
        #endregion
        #region Constructor
        public OutboxMedRenewals()
        {
            // Builds the grid, the context menu and the three delete-confirmation strings before
            // any Refetch can bind data.
            InitializeComponent();
        }
        #endregion

        #region Methods
        public override void Activate()
        {
            base.Activate();
            // Runs after the base activation, so the grid is reloaded each time the plugin becomes
            // active.
            Refetch();
        }

        public override void OnAutoRefresh()
        {
            base.OnAutoRefresh();
            // Auto-refresh reloads the whole list, not just new rows.
            Refetch();
        }
        /// <summary>
        /// Opens a connection, loads the outbox, and disposes the connection before binding. The
        /// grid's Data is replaced wholesale, so the rows shown always match the last successful
        /// load.
        /// </summary>
        public void Refetch()
        {
            try
            {
                MedRenewalTransCollection  smd;
                using (ClientDatabaseConnection cn = new ClientDatabaseConnection())
                {
                    // Lazy load: this happens only when the cached rules are still null, which
                    // means on the first call.
                    if (m_RoutingRules == null) m_RoutingRules = new UserRoutingRulesCollection(cn, Session.CurrentUserId, this.Session.CurrentPractice.Id, MessageCategories.MedicationRenewals);
                    smd = MedRenewalTransCollection.LoadOutbox(cn, this.Session.CurrentPractice.Id, m_RoutingRules);
                }

                // Assigned after the using block closes. If the load throws, this line is skipped
                // and the grid keeps its previous data.
                m_ocxMedRenewalRequestGrid.Data = smd;

            }
            catch ( Exception ex )
            {
				// ShowGUI is cleared before the handler runs, so a failed refresh reaches the
				// handler with that flag off.
				ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException( ex );
            }
        }
        #endregion
		
		#region component event handlers
        /// <summary>
        /// Sets the menu to match the selection. With none selected, only Refresh is enabled. With
        /// one, everything is enabled. With two or more, Open is disabled because OpenSelected only
        /// ever uses the first selected item.
        /// </summary>
        private void m_Menu_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            try
            {
                MedRenewalTransCollection coll = m_ocxMedRenewalRequestGrid.SelectedItems;

                if (coll.Count == 0)
                {
                    m_mnuDelete.Enabled = false;
                    m_mnuOpen.Enabled = false;
                    m_mnuRefresh.Enabled = true;
                }
                else if (coll.Count == 1)
                {
                    m_mnuDelete.Enabled = true;
                    m_mnuOpen.Enabled = true;
                    m_mnuRefresh.Enabled = true;
                }
                else if (coll.Count > 1)
                {
                    m_mnuDelete.Enabled = true;
                    m_mnuOpen.Enabled = false;
                    m_mnuRefresh.Enabled = true;
                }
            }
            catch (Exception exp)
            {
				ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exp);
            }

        }
        private void m_mnuRefresh_Click(object sender, EventArgs e)
        {
            Refetch();
        }

        /// <summary>
        /// Picks the confirmation text first. A single restricted item gets the restricted message,
        /// which carries no patient name. A single other item fills {0} and {1} with last and first
        /// name. Any other count fills {0} with the count, e.g. 3 gives "delete 3 items?".
        /// </summary>
        private void m_mnuDelete_Click(object sender, EventArgs e)
        {
            try
            {
                MedRenewalTransCollection smdc = m_ocxMedRenewalRequestGrid.SelectedItems;
                string msg;
                if (m_ocxMedRenewalRequestGrid.SelectedItems.Count == 1)
                {
                    if (this.Session.IsRestrictedItem(smdc[0]))
                        msg = m_sDeleteRestrictedMsg.Value;
                    else
                        msg = string.Format(m_sDeleteSingleMsg.Value, smdc[0].PatientLastName, smdc[0].PatientFirstName);
                }
                else
                {
                    msg = string.Format(m_sDeleteMultiMsg.Value, smdc.Count.ToString());
                }
                if (MessageBox.Show(msg, Properties.Resources.GalraNo, MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                {
                    // The deletes run inside a TransactionalBlock. Complete is reached only if
                    // DeleteSubset returns, so a thrown exception skips both Complete and the grid
                    // removal.
                    using (ClientDatabaseConnection cn = new ClientDatabaseConnection())
                    using (TransactionalBlock tb = new TransactionalBlock(cn))
                    {
                        if (smdc != null)
                        {
                            // Items are flagged as deleted before DeleteSubset writes them,
                            // passing the current user.
                            smdc.MarkAllDeleted();
                            smdc.DeleteSubset(cn, this.Session.CurrentUser);
                        }
                        tb.Complete();
                        // Rows leave the grid only after the transaction block has been completed.
                        m_ocxMedRenewalRequestGrid.Remove(smdc);
                    }
                }
            }
            catch (Exception exp)
            {
				ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exp);
            }
        }

        private void m_mnuOpen_Click(object sender, System.EventArgs e)
        {
            OpenSelected();
        }

        private void m_ocxMedRenewalRequestGrid_ItemsDoubleClick(object sender, MedRenewalRequestGrid.ItemsEventArgs e)
        {
            OpenSelected();
        }

        /// <summary>
        /// Opens the first selected item in a read-only renewal form. ReadOnlyMode and RequestId
        /// are set before ShowForm so the form opens with that request, unedited.
        /// </summary>
        private void OpenSelected()
        {
            try
            {
                // If the restriction check reports the item as restricted, nothing is opened.
                if (RestrictedItemsFound( m_ocxMedRenewalRequestGrid.SelectedItems[0], true ))
                    return;
                
                var frm = ((IGaldaRelFactory)this).CreateInstance<frmMedicationRenewal>();
                // A null from the factory means no form to show, so the method simply returns.
                if (frm == null) return;

                frm.ReadOnlyMode = true;

                frm.RequestId = m_ocxMedRenewalRequestGrid.SelectedItems[0].Id;
                
                ShowForm(frm);

            }
            catch (Exception exp)
            {
				ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exp);
            }
        }
        #endregion

        #region IGaldaRelPlugin Interface
        /// <summary>
        /// Plugin interface entry points forward to the private helpers below.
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
        /// Only the first selected item is used. It is checked for restriction, then its PatientId
        /// is passed to the medication module navigation event.
        /// </summary>
        public override void GoToChart()
        {
            try
            {
                if (m_ocxMedRenewalRequestGrid.SelectedItems.Count > 0)
                {
                    if (RestrictedItemsFound( m_ocxMedRenewalRequestGrid.SelectedItems[0], true ))
                        return;
                    this.GaldaRelServices.FireGoToMedicationModule(m_ocxMedRenewalRequestGrid.SelectedItems[0].PatientId);
                }
            }
            catch (Exception exp)
            {
				ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exp);
            }
        }


        /// <summary>
        /// Goes through the menu click handler, so menu, double-click and this entry point all end
        /// in OpenSelected.
        /// </summary>
        public override void Open()
        {
            try
            {
                m_mnuOpen_Click(this, null);
            }
            catch (Exception exp)
            {
				ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exp);
            }
        }
        #endregion

        #region Private Methods

        /// <summary>
        /// Uses the same confirmation texts as the menu delete. Here the deletes run on a plain
        /// connection without a TransactionalBlock, and building the message happens outside the
        /// try block.
        /// </summary>
        private void DeleteSelectedItems()
        {
            string msg;

            if (m_ocxMedRenewalRequestGrid.SelectedItems.Count == 1 && this.Session.IsRestrictedItem(m_ocxMedRenewalRequestGrid.SelectedItems[0]))
                msg = m_sDeleteRestrictedMsg.Value;
            else if (m_ocxMedRenewalRequestGrid.SelectedItems.Count == 1)
                msg = string.Format(m_sDeleteSingleMsg.Value,m_ocxMedRenewalRequestGrid.SelectedItems[0].PatientLastName,m_ocxMedRenewalRequestGrid.SelectedItems[0].PatientFirstName);
            else
                msg = string.Format(m_sDeleteMultiMsg.Value,m_ocxMedRenewalRequestGrid.SelectedItems.Count.ToString());

            if (MessageBox.Show(msg, Properties.Resources.GalraNo, MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
            {
                try
                {
                    using (ClientDatabaseConnection cn = new ClientDatabaseConnection())
                    {
                        MedRenewalTransCollection c = m_ocxMedRenewalRequestGrid.SelectedItems;

                        if (c != null)
                        {
                            c.MarkAllDeleted();
                            c.DeleteSubset(cn, this.Session.CurrentUser);
                        }
                    }
                    // Removes whatever the grid currently reports as selected, after the
                    // connection has been disposed.
                    this.m_ocxMedRenewalRequestGrid.Remove(this.m_ocxMedRenewalRequestGrid.SelectedItems);
                }
                catch (Exception exp)
                {
					ExceptionHandler.ShowGUI = false;
                    ExceptionHandler.HandleException(exp);
                }
            }

        }

        /// <summary>
        /// Creates one task per selected item, each with that item's patient id. The task text
        /// comes from mrt.ToString(cn), so the single connection stays open across the whole loop.
        /// Unlike the refresh and delete paths, errors here are handled with ShowGUI set to true.
        /// </summary>
        private void SendSelectedTask()
        {
            try
            {
                using (ClientDatabaseConnection cn = new ClientDatabaseConnection())
                    foreach (MedicationRenewalTransaction mrt in m_ocxMedRenewalRequestGrid.SelectedItems)
                        this.GaldaRelServices.CreateNewTask(new string[] { mrt.PatientId }, "Medication renewal", "977e81e6-3d29-4b6b-ad10-e57a9bd75981", mrt.ToString(cn), this.Session.IsRestrictedItem(mrt)); 
            }
            catch (Exception exp)
            {
				ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(exp);
            }


        }

        /// <summary>
        /// Adds the first selected renewal to a new encounter in the patient chart, then calls
        /// Refetch so the list shows the result.
        /// </summary>
        private void AddSelectedToNewEncounter()
        {
            if (m_ocxMedRenewalRequestGrid.SelectedItems.Count > 0)
            {
                try
                {
                    var mrt = m_ocxMedRenewalRequestGrid.SelectedItems[0];

                    if ( RestrictedItemsFound( mrt, true ))
                        return;

                    using (ClientDatabaseConnection cn = new ClientDatabaseConnection())
                    {
                        // The item's PracticeId is overwritten with the EMR practice id before it
                        // is handed to PatientChart.
                        mrt.PracticeId = this.Session.CurrentPracticeEmrId;
                        PatientChart.AddMedRenewalToNewEncounter(cn, this.Session.CurrentUser, this.Session.CurrentEnterpriseEmrId, mrt, this.Session.CurrentEmrProviderId, this.Session.CurrentEmrLocationId);
                    }

                    Refetch();
                }
                catch (Exception exp)
                {
					ExceptionHandler.ShowGUI = true;
                    ExceptionHandler.HandleException(exp);
                }
            }
        }

        /// <summary>
        /// Forwards the inbox-selected notification to the grid. Any exception thrown by the grid's
        /// handlers is deliberately ignored.
        /// </summary>
        public override void FireOnInboxSelected()
        {
            try
            {
                m_ocxMedRenewalRequestGrid.FireOnInboxSelected();
            }
            catch (Exception)
            {
                //Swallow any exceptions being thrown from a raised event
            }
        }
        #endregion

        #region IDisposable Minefield
        /// <summary>
        /// The components container is disposed only on an explicit dispose, never from the
        /// finalizer path.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
			// Clean up any resources being used.
            if (disposing)
                if (components != null) components.Dispose();

            base.Dispose(disposing);
        }
        #endregion

        #region Component Designer generated code
		private System.ComponentModel.IContainer components;
		/// <summary>
		/// The grid's SelectedItems is the single source every action in this class works from.
		/// </summary>
		private MedRenewalRequestGrid m_ocxMedRenewalRequestGrid;
		private System.Windows.Forms.ContextMenuStrip m_Menu;
		private System.Windows.Forms.ToolStripMenuItem m_mnuOpen;
		private System.Windows.Forms.ToolStripMenuItem m_mnuRefresh;
		private System.Windows.Forms.ToolStripMenuItem m_mnuDelete;
		/// <summary>
		/// Format string whose {0} and {1} receive the patient's last and first name.
		/// </summary>
		private LocalizableString m_sDeleteSingleMsg;
		/// <summary>
		/// Format string whose {0} receives the selected count as text.
		/// </summary>
		private LocalizableString m_sDeleteMultiMsg;
		/// <summary>
		/// Used for a single restricted item, so no patient details appear in the prompt.
		/// </summary>
		private LocalizableString m_sDeleteRestrictedMsg;

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(OutboxMedRenewals));
            this.m_ocxMedRenewalRequestGrid = new GalraNo.GaldaRel.UI.MedRenewalRequestGrid();
            this.m_Menu = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.m_mnuOpen = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuRefresh = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuDelete = new System.Windows.Forms.ToolStripMenuItem();
            this.m_sDeleteSingleMsg = new GalraNo.GaldaRel.UI.LocalizableString();
            this.m_sDeleteMultiMsg = new GalraNo.GaldaRel.UI.LocalizableString();
            this.m_sDeleteRestrictedMsg = new GalraNo.GaldaRel.UI.LocalizableString();
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxMedRenewalRequestGrid)).BeginInit();
            this.m_Menu.SuspendLayout();
            this.SuspendLayout();
            // 
            // m_ocxMedRenewalRequestGrid
            // 
            this.m_ocxMedRenewalRequestGrid.BackColor = System.Drawing.Color.White;
            this.m_ocxMedRenewalRequestGrid.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.m_ocxMedRenewalRequestGrid.ContextMenuStrip = this.m_Menu;
            this.m_ocxMedRenewalRequestGrid.Data = null;
            this.m_ocxMedRenewalRequestGrid.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_ocxMedRenewalRequestGrid.HandledFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.m_ocxMedRenewalRequestGrid.Location = new System.Drawing.Point(0, 0);
            this.m_ocxMedRenewalRequestGrid.Margin = new System.Windows.Forms.Padding(0);
            this.m_ocxMedRenewalRequestGrid.Name = "m_ocxMedRenewalRequestGrid";
            this.m_ocxMedRenewalRequestGrid.ReadFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.m_ocxMedRenewalRequestGrid.ShowCharted = false;
            this.m_ocxMedRenewalRequestGrid.ShowDateRequested = true;
            this.m_ocxMedRenewalRequestGrid.ShowDateResponded = true;
            this.m_ocxMedRenewalRequestGrid.ShowPatient = true;
            this.m_ocxMedRenewalRequestGrid.ShowPatientDOB = true;
            this.m_ocxMedRenewalRequestGrid.ShowReadUnread = false;
            this.m_ocxMedRenewalRequestGrid.ShowRecipientName = true;
            this.m_ocxMedRenewalRequestGrid.ShowRequest = false;
            this.m_ocxMedRenewalRequestGrid.ShowResponse = true;
            this.m_ocxMedRenewalRequestGrid.ShowSubCategoryName = true;
            this.m_ocxMedRenewalRequestGrid.Size = new System.Drawing.Size(472, 253);
            this.m_ocxMedRenewalRequestGrid.TabIndex = 0;
            this.m_ocxMedRenewalRequestGrid.UnreadFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.m_ocxMedRenewalRequestGrid.ItemsDoubleClick += new GalraNo.GaldaRel.UI.MedRenewalRequestGrid.ItemEventHandler(this.m_ocxMedRenewalRequestGrid_ItemsDoubleClick);
            // 
            // m_Menu
            // 
            this.m_Menu.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_mnuOpen,
            this.m_mnuRefresh,
            this.m_mnuDelete});
            this.m_Menu.Name = "m_Menu";
            this.m_Menu.Size = new System.Drawing.Size(156, 70);
            this.m_Menu.Opening += new System.ComponentModel.CancelEventHandler(this.m_Menu_Opening);
            // 
            // m_mnuOpen
            // 
            this.m_mnuOpen.Name = "m_mnuOpen";
            this.m_mnuOpen.Size = new System.Drawing.Size(155, 22);
            this.m_mnuOpen.Text = "&Open";
            this.m_mnuOpen.Click += new System.EventHandler(this.m_mnuOpen_Click);
            // 
            // m_mnuRefresh
            // 
            this.m_mnuRefresh.Image = ((System.Drawing.Image)(resources.GetObject("m_mnuRefresh.Image")));
            this.m_mnuRefresh.Name = "m_mnuRefresh";
            this.m_mnuRefresh.ShortcutKeys = System.Windows.Forms.Keys.F5;
            this.m_mnuRefresh.Size = new System.Drawing.Size(155, 22);
            this.m_mnuRefresh.Text = "&Refresh Now";
            this.m_mnuRefresh.Click += new System.EventHandler(this.m_mnuRefresh_Click);
            // 
            // m_mnuDelete
            // 
            this.m_mnuDelete.Image = ((System.Drawing.Image)(resources.GetObject("m_mnuDelete.Image")));
            this.m_mnuDelete.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.m_mnuDelete.Name = "m_mnuDelete";
            this.m_mnuDelete.ShortcutKeys = System.Windows.Forms.Keys.Delete;
            this.m_mnuDelete.Size = new System.Drawing.Size(155, 22);
            this.m_mnuDelete.Text = "&Delete";
            this.m_mnuDelete.Click += new System.EventHandler(this.m_mnuDelete_Click);
            // 
            // m_sDeleteSingleMsg
            // 
            this.m_sDeleteSingleMsg.Description = null;
            this.m_sDeleteSingleMsg.Value = "Are you sure you want to delete request from \"{0}, {1}\"?";
            // 
            // m_sDeleteMultiMsg
            // 
            this.m_sDeleteMultiMsg.Description = null;
            this.m_sDeleteMultiMsg.Value = "Are you sure you want to delete {0} items?";
            // 
            // m_sDeleteRestrictedMsg
            // 
            this.m_sDeleteRestrictedMsg.Description = null;
            this.m_sDeleteRestrictedMsg.Value = "Are you sure you want to delete the restricted item?";
            // 
            // OutboxMedRenewals
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.Controls.Add(this.m_ocxMedRenewalRequestGrid);
            this.Name = "OutboxMedRenewals";
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxMedRenewalRequestGrid)).EndInit();
            this.m_Menu.ResumeLayout(false);
            this.ResumeLayout(false);

        }
        #endregion
    }
    #endregion
}
