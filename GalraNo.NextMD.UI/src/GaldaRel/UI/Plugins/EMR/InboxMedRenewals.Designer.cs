namespace GalraNo.GaldaRel.UI.Plugins.EMR
{
	partial class InboxMedRenewals
	{
		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		/// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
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
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(InboxMedRenewals));
			this.medRenewalRequestGrid1 = new GalraNo.GaldaRel.UI.MedRenewalRequestGrid();
			this.m_Menu = new System.Windows.Forms.ContextMenuStrip(this.components);
			this.m_mnuOpen = new System.Windows.Forms.ToolStripMenuItem();
			this.m_mnuRefresh = new System.Windows.Forms.ToolStripMenuItem();
			this.m_mnuDelete = new System.Windows.Forms.ToolStripMenuItem();
			this.m_mnuGoToChart = new System.Windows.Forms.ToolStripMenuItem();
			this.m_mnuAddToNewEncounter = new System.Windows.Forms.ToolStripMenuItem();
			this.m_mnuAddToExistingEncounter = new System.Windows.Forms.ToolStripMenuItem();
			this.m_mnuAddToEncounter = new System.Windows.Forms.ToolStripMenuItem();
			this.m_mnuAddToChart = new GalraNo.NextMD.UI.Plugins.EMR.ctlEncoulterContextMenu();
			this.m_mnuSendTaskTo = new System.Windows.Forms.ToolStripMenuItem();
			this.toolStripMenuItem1 = new System.Windows.Forms.ToolStripSeparator();
			this.m_mnuShowReadItems = new System.Windows.Forms.ToolStripMenuItem();
			this.m_mnuShowRepliedToItems = new System.Windows.Forms.ToolStripMenuItem();
			this.m_sDeleteSingleMsg = new GalraNo.GaldaRel.UI.LocalizableString();
			this.m_sDeleteMultiMsg = new GalraNo.GaldaRel.UI.LocalizableString();
			this.forwardToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.m_sDeleteRestrictedMsg = new GalraNo.GaldaRel.UI.LocalizableString();
			((System.ComponentModel.ISupportInitialize)(this.medRenewalRequestGrid1)).BeginInit();
			this.m_Menu.SuspendLayout();
			this.SuspendLayout();
			// 
			// medRenewalRequestGrid1
			// 
			this.medRenewalRequestGrid1.BackColor = System.Drawing.Color.White;
			this.medRenewalRequestGrid1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.medRenewalRequestGrid1.ContextMenuStrip = this.m_Menu;
			this.medRenewalRequestGrid1.Data = null;
			this.medRenewalRequestGrid1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.medRenewalRequestGrid1.HandledFont = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.medRenewalRequestGrid1.Location = new System.Drawing.Point(0, 0);
			this.medRenewalRequestGrid1.Margin = new System.Windows.Forms.Padding(0);
			this.medRenewalRequestGrid1.Name = "medRenewalRequestGrid1";
			this.medRenewalRequestGrid1.ReadFont = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.medRenewalRequestGrid1.ShowCharted = true;
			this.medRenewalRequestGrid1.ShowDateRequested = true;
			this.medRenewalRequestGrid1.ShowDateResponded = false;
			this.medRenewalRequestGrid1.ShowPatient = true;
			this.medRenewalRequestGrid1.ShowPatientDOB = true;
			this.medRenewalRequestGrid1.ShowReadUnread = true;
			this.medRenewalRequestGrid1.ShowRecipientName = true;
			this.medRenewalRequestGrid1.ShowRequest = true;
			this.medRenewalRequestGrid1.ShowResponse = false;
			this.medRenewalRequestGrid1.ShowSubCategoryName = true;
			this.medRenewalRequestGrid1.Size = new System.Drawing.Size(470, 247);
			this.medRenewalRequestGrid1.TabIndex = 0;
			this.medRenewalRequestGrid1.UnreadFont = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Bold);
			// 
			// m_Menu
			// 
			this.m_Menu.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_mnuOpen,
            this.m_mnuRefresh,
            this.m_mnuDelete,
            this.forwardToolStripMenuItem,
            this.m_mnuGoToChart,
            this.m_mnuAddToNewEncounter,
            this.m_mnuAddToExistingEncounter,
            this.m_mnuAddToEncounter,
            this.m_mnuSendTaskTo,
            this.toolStripMenuItem1,
            this.m_mnuShowReadItems,
            this.m_mnuShowRepliedToItems});
			this.m_Menu.Name = "m_Menu";
			this.m_Menu.Size = new System.Drawing.Size(246, 274);
			this.m_Menu.Opening += new System.ComponentModel.CancelEventHandler(this.m_Menu_Opening);
			// 
			// m_mnuOpen
			// 
			this.m_mnuOpen.Name = "m_mnuOpen";
			this.m_mnuOpen.Size = new System.Drawing.Size(245, 22);
			this.m_mnuOpen.Text = "&Open";
			this.m_mnuOpen.Click += new System.EventHandler(this.m_mnuOpen_Click);
			// 
			// m_mnuRefresh
			// 
			this.m_mnuRefresh.Image = ((System.Drawing.Image)(resources.GetObject("m_mnuRefresh.Image")));
			this.m_mnuRefresh.Name = "m_mnuRefresh";
			this.m_mnuRefresh.ShortcutKeys = System.Windows.Forms.Keys.F5;
			this.m_mnuRefresh.Size = new System.Drawing.Size(245, 22);
			this.m_mnuRefresh.Text = "&Refresh Now";
			this.m_mnuRefresh.Click += new System.EventHandler(this.m_mnuRefresh_Click);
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
			// m_mnuGoToChart
			// 
			this.m_mnuGoToChart.Name = "m_mnuGoToChart";
			this.m_mnuGoToChart.Size = new System.Drawing.Size(245, 22);
			this.m_mnuGoToChart.Text = "Go To Chart";
			this.m_mnuGoToChart.Click += new System.EventHandler(this.m_mnuGoToChart_Click);
			// 
			// m_mnuAddToNewEncounter
			// 
			this.m_mnuAddToNewEncounter.Name = "m_mnuAddToNewEncounter";
			this.m_mnuAddToNewEncounter.Size = new System.Drawing.Size(245, 22);
			this.m_mnuAddToNewEncounter.Text = "&Add to Chart, New Encounter";
			this.m_mnuAddToNewEncounter.Visible = false;
			this.m_mnuAddToNewEncounter.Click += new System.EventHandler(this.m_mnuAddToNewEncounter_Click);
			// 
			// m_mnuAddToExistingEncounter
			// 
			this.m_mnuAddToExistingEncounter.Name = "m_mnuAddToExistingEncounter";
			this.m_mnuAddToExistingEncounter.Size = new System.Drawing.Size(245, 22);
			this.m_mnuAddToExistingEncounter.Text = "Add to &Chart, Existing Encounter";
			this.m_mnuAddToExistingEncounter.Visible = false;
			this.m_mnuAddToExistingEncounter.Click += new System.EventHandler(this.m_mnuAddToExistingEncounter_Click);
			// 
			// m_mnuAddToEncounter
			// 
			this.m_mnuAddToEncounter.DropDown = this.m_mnuAddToChart;
			this.m_mnuAddToEncounter.Name = "m_mnuAddToEncounter";
			this.m_mnuAddToEncounter.Size = new System.Drawing.Size(245, 22);
			this.m_mnuAddToEncounter.Text = "Add To Encounter";
			// 
			// m_mnuAddToChart
			// 
			this.m_mnuAddToChart.CurrentEmrLocationId = null;
			this.m_mnuAddToChart.CurrentEmrProviderId = null;
			this.m_mnuAddToChart.CurrentEnterpriseEmrId = null;
			this.m_mnuAddToChart.CurrentPracticeEmrId = null;
			this.m_mnuAddToChart.CurrentUser = null;
			this.m_mnuAddToChart.CurrentUserId = null;
			this.m_mnuAddToChart.Name = "m_mnuAddToChart";
			this.m_mnuAddToChart.OwnerItem = this.m_mnuAddToEncounter;
			this.m_mnuAddToChart.ShowNewEncLocked = false;
			this.m_mnuAddToChart.ShowNewEncUnlocked = false;
			this.m_mnuAddToChart.ShowUpdateOriginalEnc = false;
			this.m_mnuAddToChart.Size = new System.Drawing.Size(259, 4);
			// 
			// m_mnuSendTaskTo
			// 
			this.m_mnuSendTaskTo.ImageTransparentColor = System.Drawing.Color.Magenta;
			this.m_mnuSendTaskTo.Name = "m_mnuSendTaskTo";
			this.m_mnuSendTaskTo.Size = new System.Drawing.Size(245, 22);
			this.m_mnuSendTaskTo.Text = "Send Task To ...";
			this.m_mnuSendTaskTo.Click += new System.EventHandler(this.m_mnuSendTaskTo_Click);
			// 
			// toolStripMenuItem1
			// 
			this.toolStripMenuItem1.Name = "toolStripMenuItem1";
			this.toolStripMenuItem1.Size = new System.Drawing.Size(242, 6);
			// 
			// m_mnuShowReadItems
			// 
			this.m_mnuShowReadItems.Checked = true;
			this.m_mnuShowReadItems.CheckOnClick = true;
			this.m_mnuShowReadItems.CheckState = System.Windows.Forms.CheckState.Checked;
			this.m_mnuShowReadItems.Name = "m_mnuShowReadItems";
			this.m_mnuShowReadItems.Size = new System.Drawing.Size(245, 22);
			this.m_mnuShowReadItems.Text = "Include Read Items";
			// 
			// m_mnuShowRepliedToItems
			// 
			this.m_mnuShowRepliedToItems.Checked = true;
			this.m_mnuShowRepliedToItems.CheckOnClick = true;
			this.m_mnuShowRepliedToItems.CheckState = System.Windows.Forms.CheckState.Checked;
			this.m_mnuShowRepliedToItems.Name = "m_mnuShowRepliedToItems";
			this.m_mnuShowRepliedToItems.Size = new System.Drawing.Size(245, 22);
			this.m_mnuShowRepliedToItems.Text = "Include Replied-To Items";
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
			// forwardToolStripMenuItem
			// 
			this.forwardToolStripMenuItem.Name = "forwardToolStripMenuItem";
			this.forwardToolStripMenuItem.Size = new System.Drawing.Size(245, 22);
			this.forwardToolStripMenuItem.Text = "&Forward";
			this.forwardToolStripMenuItem.Click += new System.EventHandler(this.forwardToolStripMenuItem_Click);
			// 
			// m_sDeleteRestrictedMsg
			// 
			this.m_sDeleteRestrictedMsg.Description = null;
			this.m_sDeleteRestrictedMsg.Value = "Are you sure you want to delete the restricted item?";
			// 
			// InboxMedRenewals
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.medRenewalRequestGrid1);
			this.Margin = new System.Windows.Forms.Padding(5);
			this.Name = "InboxMedRenewals";
			this.Size = new System.Drawing.Size(470, 247);
			((System.ComponentModel.ISupportInitialize)(this.medRenewalRequestGrid1)).EndInit();
			this.m_Menu.ResumeLayout(false);
			this.ResumeLayout(false);

		}

		#endregion

        private MedRenewalRequestGrid medRenewalRequestGrid1;
		private System.Windows.Forms.ContextMenuStrip m_Menu;
		private System.Windows.Forms.ToolStripMenuItem m_mnuOpen;
		private System.Windows.Forms.ToolStripMenuItem m_mnuRefresh;
		private System.Windows.Forms.ToolStripMenuItem m_mnuAddToNewEncounter;
		private System.Windows.Forms.ToolStripMenuItem m_mnuAddToExistingEncounter;
		private System.Windows.Forms.ToolStripMenuItem m_mnuSendTaskTo;
		private System.Windows.Forms.ToolStripMenuItem m_mnuDelete;
		private LocalizableString m_sDeleteSingleMsg;
		private LocalizableString m_sDeleteMultiMsg;
		private System.Windows.Forms.ToolStripMenuItem m_mnuGoToChart;
		private System.Windows.Forms.ToolStripSeparator toolStripMenuItem1;
		private System.Windows.Forms.ToolStripMenuItem m_mnuShowReadItems;
		private System.Windows.Forms.ToolStripMenuItem m_mnuShowRepliedToItems;
		private System.Windows.Forms.ToolStripMenuItem m_mnuAddToEncounter;
		private ctlEncoulterContextMenu m_mnuAddToChart;
        private System.Windows.Forms.ToolStripMenuItem forwardToolStripMenuItem;
        private LocalizableString m_sDeleteRestrictedMsg;
	}
}
