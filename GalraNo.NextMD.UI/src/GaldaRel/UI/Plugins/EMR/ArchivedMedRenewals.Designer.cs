namespace GalraNo.GaldaRel.UI.Plugins.EMR
{
	partial class ArchivedMedRenewals
	{
		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;
		private MedRenewalRequestGrid m_ocxMedRenewalArchiveGrid;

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

		private System.Windows.Forms.ContextMenuStrip m_Menu;
		private System.Windows.Forms.ToolStripMenuItem m_mnuOpen;
		private System.Windows.Forms.ToolStripMenuItem m_mnuRefresh;
		private System.Windows.Forms.ToolStripMenuItem m_mnuAddToNewEncounter;
		private System.Windows.Forms.ToolStripMenuItem m_mnuAddToExistingEncounter;
		private System.Windows.Forms.ToolStripMenuItem m_mnuGoToChart;
		private System.Windows.Forms.ToolStripSeparator toolStripMenuItem1;
		private System.Windows.Forms.ToolStripMenuItem m_mnuShowReadItems;
		private System.Windows.Forms.ToolStripMenuItem m_mnuShowRepliedToItems;

		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			this.m_ocxMedRenewalArchiveGrid = new GalraNo.GaldaRel.UI.MedRenewalRequestGrid();
			this.m_Menu = new System.Windows.Forms.ContextMenuStrip(this.components);
			this.m_mnuOpen = new System.Windows.Forms.ToolStripMenuItem();
			this.m_mnuRefresh = new System.Windows.Forms.ToolStripMenuItem();
			this.m_mnuGoToChart = new System.Windows.Forms.ToolStripMenuItem();
			this.m_mnuAddToNewEncounter = new System.Windows.Forms.ToolStripMenuItem();
			this.m_mnuAddToExistingEncounter = new System.Windows.Forms.ToolStripMenuItem();
			this.toolStripMenuItem1 = new System.Windows.Forms.ToolStripSeparator();
			this.m_mnuShowReadItems = new System.Windows.Forms.ToolStripMenuItem();
			this.m_mnuShowRepliedToItems = new System.Windows.Forms.ToolStripMenuItem();
			this.m_sDeleteSingleMsg = new LocalizableString();
			this.m_sDeleteMultiMsg = new LocalizableString();
			((System.ComponentModel.ISupportInitialize)(this.m_ocxMedRenewalArchiveGrid)).BeginInit();
			this.m_Menu.SuspendLayout();
			this.SuspendLayout();
			// 
			// m_ocxMedRenewalArchiveGrid
			// 
			this.m_ocxMedRenewalArchiveGrid.BackColor = System.Drawing.Color.White;
			this.m_ocxMedRenewalArchiveGrid.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.m_ocxMedRenewalArchiveGrid.ContextMenuStrip = this.m_Menu;
			this.m_ocxMedRenewalArchiveGrid.Data = null;
			this.m_ocxMedRenewalArchiveGrid.Dock = System.Windows.Forms.DockStyle.Fill;
			this.m_ocxMedRenewalArchiveGrid.HandledFont = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.m_ocxMedRenewalArchiveGrid.Location = new System.Drawing.Point(0, 0);
			this.m_ocxMedRenewalArchiveGrid.Margin = new System.Windows.Forms.Padding(0);
			this.m_ocxMedRenewalArchiveGrid.Name = "m_ocxMedRenewalArchiveGrid";
			this.m_ocxMedRenewalArchiveGrid.ReadFont = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.m_ocxMedRenewalArchiveGrid.ShowCharted = true;
			this.m_ocxMedRenewalArchiveGrid.ShowDateRequested = true;
			this.m_ocxMedRenewalArchiveGrid.ShowDateResponded = false;
			this.m_ocxMedRenewalArchiveGrid.ShowPatient = true;
			this.m_ocxMedRenewalArchiveGrid.ShowPatientDOB = true;
			this.m_ocxMedRenewalArchiveGrid.ShowReadUnread = true;
			this.m_ocxMedRenewalArchiveGrid.ShowRecipientName = true;
			this.m_ocxMedRenewalArchiveGrid.ShowRequest = true;
			this.m_ocxMedRenewalArchiveGrid.ShowResponse = false;
			this.m_ocxMedRenewalArchiveGrid.ShowSubCategoryName = true;
			this.m_ocxMedRenewalArchiveGrid.Size = new System.Drawing.Size(470, 247);
			this.m_ocxMedRenewalArchiveGrid.TabIndex = 0;
			this.m_ocxMedRenewalArchiveGrid.UnreadFont = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Bold);
			// 
			// m_Menu
			// 
			this.m_Menu.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_mnuOpen,
            this.m_mnuRefresh,
			this.m_mnuGoToChart,

			this.m_mnuAddToNewEncounter,
			this.m_mnuAddToExistingEncounter,
			
			this.toolStripMenuItem1,
			this.m_mnuShowReadItems,
			this.m_mnuShowRepliedToItems
            });
			this.m_Menu.Name = "m_Menu";
			this.m_Menu.Size = new System.Drawing.Size(244, 164);
			this.m_Menu.Opening += new System.ComponentModel.CancelEventHandler(this.m_Menu_Opening);
			// 
			// m_mnuOpen
			// 
			this.m_mnuOpen.Name = "m_mnuOpen";
			this.m_mnuOpen.Size = new System.Drawing.Size(243, 22);
			this.m_mnuOpen.Text = "&Open";
			this.m_mnuOpen.Click += new System.EventHandler(this.m_mnuOpen_Click);
			// 
			// m_mnuRefresh
			// 
			this.m_mnuRefresh.Image = global::GalraNo.GaldaRel.UI.Properties.Resources.png_stock_refresh_16_1;
			this.m_mnuRefresh.Name = "m_mnuRefresh";
			this.m_mnuRefresh.ShortcutKeys = System.Windows.Forms.Keys.F5;
			this.m_mnuRefresh.Size = new System.Drawing.Size(243, 22);
			this.m_mnuRefresh.Text = "&Refresh Now";
			this.m_mnuRefresh.Click += new System.EventHandler(this.m_mnuRefresh_Click);
			// 
			// m_mnuGoToChart
			// 
			this.m_mnuGoToChart.Name = "m_mnuGoToChart";
			this.m_mnuGoToChart.Size = new System.Drawing.Size(243, 22);
			this.m_mnuGoToChart.Text = "Go To Chart";
			this.m_mnuGoToChart.Click += new System.EventHandler(this.m_mnuGoToChart_Click);
			// 
			// m_mnuAddToNewEncounter
			// 
			this.m_mnuAddToNewEncounter.Name = "m_mnuAddToNewEncounter";
			this.m_mnuAddToNewEncounter.Size = new System.Drawing.Size(243, 22);
			this.m_mnuAddToNewEncounter.Text = "&Add to Chart, New Encounter";
			this.m_mnuAddToNewEncounter.Click += new System.EventHandler(this.m_mnuAddToNewEncounter_Click);
			// 
			// m_mnuAddToExistingEncounter
			// 
			this.m_mnuAddToExistingEncounter.Name = "m_mnuAddToExistingEncounter";
			this.m_mnuAddToExistingEncounter.Size = new System.Drawing.Size(243, 22);
			this.m_mnuAddToExistingEncounter.Text = "Add to &Chart, Existing Encounter";
			this.m_mnuAddToExistingEncounter.Click += new System.EventHandler(this.m_mnuAddToExistingEncounter_Click);
		
			// 
			// toolStripMenuItem1
			// 
			this.toolStripMenuItem1.Name = "toolStripMenuItem1";
			this.toolStripMenuItem1.Size = new System.Drawing.Size(240, 6);
			// 
			// m_mnuShowReadItems
			// 
			this.m_mnuShowReadItems.Checked = true;
			this.m_mnuShowReadItems.CheckOnClick = true;
			this.m_mnuShowReadItems.CheckState = System.Windows.Forms.CheckState.Checked;
			this.m_mnuShowReadItems.Name = "m_mnuShowReadItems";
			this.m_mnuShowReadItems.Size = new System.Drawing.Size(243, 22);
			this.m_mnuShowReadItems.Text = "Include Read Items";
			// 
			// m_mnuShowRepliedToItems
			// 
			this.m_mnuShowRepliedToItems.Checked = true;
			this.m_mnuShowRepliedToItems.CheckOnClick = true;
			this.m_mnuShowRepliedToItems.CheckState = System.Windows.Forms.CheckState.Checked;
			this.m_mnuShowRepliedToItems.Name = "m_mnuShowRepliedToItems";
			this.m_mnuShowRepliedToItems.Size = new System.Drawing.Size(243, 22);
			this.m_mnuShowRepliedToItems.Text = "Include Replied-To Items";
			// 
			// sDeleteSingleMsg
			// 
			this.m_sDeleteSingleMsg.Description = null;
			this.m_sDeleteSingleMsg.Value = "Are you sure you want to delete request from \"{0}, {1}\"?";
			// 
			// sDeleteMultiMsg
			// 
			this.m_sDeleteMultiMsg.Description = null;
			this.m_sDeleteMultiMsg.Value = "Are you sure you want to delete {0} items?";
			// 
			// ArchivedMedRenewals
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.m_ocxMedRenewalArchiveGrid);
			this.Margin = new System.Windows.Forms.Padding(5);
			this.Name = "ArchivedMedRenewals";
			this.Size = new System.Drawing.Size(470, 247);
			((System.ComponentModel.ISupportInitialize)(this.m_ocxMedRenewalArchiveGrid)).EndInit();
			this.m_Menu.ResumeLayout(false);
			this.ResumeLayout(false);
		}

		#endregion Component Designer generated code

		private LocalizableString m_sDeleteSingleMsg;
		private LocalizableString m_sDeleteMultiMsg;
	}
}
