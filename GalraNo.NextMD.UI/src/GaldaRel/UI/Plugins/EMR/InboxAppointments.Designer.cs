using System;
using System.Windows.Forms;

using GalraNo.GaldaRel.Contracts;

using GalraNo.GaldaRel.Security;

using GalraNo.GaldaRel.UI.Contracts;

using GalraNo.GaldaRel.UI.Plugins;


namespace GalraNo.GaldaRel.UI.Plugins.EMR
{
	partial class InboxAppointments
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(InboxAppointments));
            this.m_ocxApptRequestGrid = new GalraNo.GaldaRel.UI.Plugins.EMR.ocxApptRequestGrid();
            this.m_Menu = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.m_mnuOpen = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuRefreshNow = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuDelete = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuGoToChart = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuAddToNewEncounter = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuAddToExistingEncounter = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuAddToEncounter = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuAddToChart = new ctlEncoulterContextMenu();
            this.m_mnuSendTaskTo = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.m_mnuShowReadItems = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuShowRepliedToItems = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuShowCancelledItems = new System.Windows.Forms.ToolStripMenuItem();
            this.m_pnlFormFill = new System.Windows.Forms.Panel();
            this.m_sDeleteMsgSingle = new LocalizableString();
            this.m_sDeleteMsgMulti = new LocalizableString();
            this.m_sNoRequestMsg = new LocalizableString();
            this.forwardToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.m_sDeleteRestrictedMsg = new LocalizableString();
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
            this.m_ocxApptRequestGrid.HideProviderField = false;
            this.m_ocxApptRequestGrid.HideUnreadIconField = false;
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
            this.m_mnuRefreshNow,
            this.m_mnuDelete,
            this.forwardToolStripMenuItem,
            this.m_mnuGoToChart,
            this.m_mnuAddToNewEncounter,
            this.m_mnuAddToExistingEncounter,
            this.m_mnuAddToEncounter,
            this.m_mnuSendTaskTo,
            this.toolStripSeparator1,
            this.m_mnuShowReadItems,
            this.m_mnuShowRepliedToItems,
            this.m_mnuShowCancelledItems});
            this.m_Menu.Name = "m_Menu";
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
            this.m_mnuAddToNewEncounter.Text = "Add to Chart, New Encounter";
            this.m_mnuAddToNewEncounter.Visible = false;
            this.m_mnuAddToNewEncounter.Click += new System.EventHandler(this.m_mnuAddToNewEncounter_Click);
            // 
            // m_mnuAddToExistingEncounter
            // 
            this.m_mnuAddToExistingEncounter.Name = "m_mnuAddToExistingEncounter";
            this.m_mnuAddToExistingEncounter.Size = new System.Drawing.Size(245, 22);
            this.m_mnuAddToExistingEncounter.Text = "&Add to Chart, Existing Encounter";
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
            this.m_mnuAddToChart.Name = "m_MenuAddToChart";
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
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(242, 6);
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
            // m_mnuShowCancelledItems
            // 
            this.m_mnuShowCancelledItems.CheckOnClick = true;
            this.m_mnuShowCancelledItems.Name = "m_mnuShowCancelledItems";
            this.m_mnuShowCancelledItems.Size = new System.Drawing.Size(245, 22);
            this.m_mnuShowCancelledItems.Text = "Include Cancelled Items";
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
            // m_sNoRequestMsg
            // 
            this.m_sNoRequestMsg.Description = null;
            this.m_sNoRequestMsg.Value = "[No request message]";
            // 
            // m_sDeleteRestrictedMsg
            // 
            this.m_sDeleteRestrictedMsg.Description = null;
            this.m_sDeleteRestrictedMsg.Value = "Are you sure you want to delete the restricted item?";
            // 
            // forwardToolStripMenuItem
            // 
            this.forwardToolStripMenuItem.Name = "forwardToolStripMenuItem";
            this.forwardToolStripMenuItem.Size = new System.Drawing.Size(245, 22);
            this.forwardToolStripMenuItem.Text = "&Forward";
            this.forwardToolStripMenuItem.Click += new EventHandler(forwardToolStripMenuItem_Click);
            // 
            // InboxAppointments
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.m_pnlFormFill);
            this.Margin = new System.Windows.Forms.Padding(4);
            this.Name = "InboxAppointments";
            this.Size = new System.Drawing.Size(574, 287);
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxApptRequestGrid)).EndInit();
            this.m_Menu.ResumeLayout(false);
            this.m_pnlFormFill.ResumeLayout(false);
            this.ResumeLayout(false);
        }
        #endregion

        private System.Windows.Forms.Panel m_pnlFormFill;
        private ocxApptRequestGrid m_ocxApptRequestGrid;
        private System.Windows.Forms.ContextMenuStrip m_Menu;
        private System.Windows.Forms.ToolStripMenuItem m_mnuRefreshNow;
        private System.Windows.Forms.ToolStripMenuItem m_mnuAddToExistingEncounter;
        private System.Windows.Forms.ToolStripMenuItem m_mnuOpen;
        private System.Windows.Forms.ToolStripMenuItem m_mnuAddToNewEncounter;
        private System.Windows.Forms.ToolStripMenuItem m_mnuSendTaskTo;
        private System.Windows.Forms.ToolStripMenuItem m_mnuDelete;

        private LocalizableString m_sDeleteMsgSingle;
        private LocalizableString m_sDeleteMsgMulti;
        private LocalizableString m_sNoRequestMsg;
        private LocalizableString m_sDeleteRestrictedMsg;
        private System.Windows.Forms.ToolStripMenuItem m_mnuGoToChart;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripMenuItem m_mnuShowReadItems;
        private ToolStripMenuItem m_mnuShowRepliedToItems;
        private ctlEncoulterContextMenu m_mnuAddToChart;
        private ToolStripMenuItem m_mnuAddToEncounter;
        private ToolStripMenuItem m_mnuShowCancelledItems;
        private System.Windows.Forms.ToolStripMenuItem forwardToolStripMenuItem;
    }
}
