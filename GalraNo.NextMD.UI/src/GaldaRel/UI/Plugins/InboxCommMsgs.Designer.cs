namespace GalraNo.GaldaRel.UI.Plugins
{
    partial class InboxCommMsgs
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(InboxCommMsgs));
            this.m_ocxMsgs = new GalraNo.NextMD.UI.ocxCommMsgsGrid();
            this.m_mnuGridExtensions = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.m_mnuSeparator = new System.Windows.Forms.ToolStripSeparator();
            this.m_mnuRefreshNow = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuGoToChart = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuAddToNewEncounter = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuAddToExistingEncounter = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuAddToEncounter = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuAddToChart = new ctlEncoulterContextMenu();
            this.m_mnuMarkAs = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuMarkAsComplete = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuMarkAsIncomplete = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuSendTaskTo = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.m_mnuShowReadItems = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuShowRepliedToItems = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuShowCompletedItems = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuRefresh = new System.Windows.Forms.ToolStripMenuItem();
            this.m_sNotGaldaRelPatient = new GalraNo.GaldaRel.UI.LocalizableString();
            this.m_mnuForward = new System.Windows.Forms.ToolStripMenuItem();
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxMsgs)).BeginInit();
            this.m_mnuGridExtensions.SuspendLayout();
            this.SuspendLayout();
            // 
            // m_ocxMsgs
            // 
            this.m_ocxMsgs.BackColor = System.Drawing.Color.White;
            this.m_ocxMsgs.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.m_ocxMsgs.ColumnFromHeaderText = "From";
            this.m_ocxMsgs.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_ocxMsgs.GridLinesColor = System.Drawing.Color.Gainsboro;
            this.m_ocxMsgs.Location = new System.Drawing.Point(0, 0);
            this.m_ocxMsgs.Margin = new System.Windows.Forms.Padding(0);
            this.m_ocxMsgs.Name = "m_ocxMsgs";
            this.m_ocxMsgs.ReadItemsFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.m_ocxMsgs.RepliedItemsFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.m_ocxMsgs.ShowCharted = true;
            this.m_ocxMsgs.ShowComplete = true;
            this.m_ocxMsgs.ShowDeleteMenu = true;
            this.m_ocxMsgs.ShowDeliveryDate = false;
            this.m_ocxMsgs.ShowPriority = true;
            this.m_ocxMsgs.ShowReceived = true;
            this.m_ocxMsgs.ShowSent = false;
            this.m_ocxMsgs.ShowStatus = true;
            this.m_ocxMsgs.ShowSubject = true;
            this.m_ocxMsgs.ShowToField = false;
            this.m_ocxMsgs.Size = new System.Drawing.Size(518, 277);
            this.m_ocxMsgs.TabIndex = 4;
            this.m_ocxMsgs.UnreadItemsFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
            this.m_ocxMsgs.ExtendContextMenu += new ExtendContextMenuEventHandler(this.m_ocxMsgs_ExtendContextMenu);
            // 
            // m_mnuGridExtensions
            // 
            this.m_mnuGridExtensions.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_mnuSeparator,
            this.m_mnuRefreshNow,
            this.m_mnuGoToChart,
            this.m_mnuAddToNewEncounter,
            this.m_mnuAddToExistingEncounter,
            this.m_mnuAddToEncounter,
            this.m_mnuMarkAs,
            this.m_mnuSendTaskTo,
            this.m_mnuForward,
            this.toolStripSeparator1,
            this.m_mnuShowReadItems,
            this.m_mnuShowRepliedToItems,
            this.m_mnuShowCompletedItems});
            this.m_mnuGridExtensions.Name = "m_mnuGridExtensions";
            this.m_mnuGridExtensions.Size = new System.Drawing.Size(246, 280);
            // 
            // m_mnuSeparator
            // 
            this.m_mnuSeparator.Name = "m_mnuSeparator";
            this.m_mnuSeparator.Size = new System.Drawing.Size(242, 6);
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
            this.m_mnuAddToExistingEncounter.Text = "Add to Chart, Existing Encounter";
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
            this.m_mnuAddToChart.ShowNewEncLocked = false;
            this.m_mnuAddToChart.ShowNewEncUnlocked = false;
            this.m_mnuAddToChart.ShowUpdateOriginalEnc = false;
            this.m_mnuAddToChart.Size = new System.Drawing.Size(259, 4);
            // m_mnuMarkAs
            // 
            this.m_mnuMarkAs.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_mnuMarkAsComplete,
            this.m_mnuMarkAsIncomplete});
            this.m_mnuMarkAs.Name = "m_mnuMarkAs";
            this.m_mnuMarkAs.Size = new System.Drawing.Size(245, 22);
            this.m_mnuMarkAs.Text = "Mark As";
            // 
            // m_mnuMarkAsComplete
            // 
            this.m_mnuMarkAsComplete.Name = "m_mnuMarkAsComplete";
            this.m_mnuMarkAsComplete.Size = new System.Drawing.Size(134, 22);
            this.m_mnuMarkAsComplete.Text = "Complete";
            this.m_mnuMarkAsComplete.Click += new System.EventHandler(this.m_mnuMarkAsComplete_Click);
            // 
            // m_mnuMarkAsIncomplete
            // 
            this.m_mnuMarkAsIncomplete.Name = "m_mnuMarkAsIncomplete";
            this.m_mnuMarkAsIncomplete.Size = new System.Drawing.Size(134, 22);
            this.m_mnuMarkAsIncomplete.Text = "Incomplete";
            this.m_mnuMarkAsIncomplete.Click += new System.EventHandler(this.m_mnuMarkAsIncomplete_Click);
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
            // m_mnuShowCompletedItems
            // 
            this.m_mnuShowCompletedItems.Checked = true;
            this.m_mnuShowCompletedItems.CheckOnClick = true;
            this.m_mnuShowCompletedItems.CheckState = System.Windows.Forms.CheckState.Checked;
            this.m_mnuShowCompletedItems.Name = "m_mnuShowCompletedItems";
            this.m_mnuShowCompletedItems.Size = new System.Drawing.Size(245, 22);
            this.m_mnuShowCompletedItems.Text = "Include Completed Items";
            // 
            // m_mnuRefresh
            // 
            this.m_mnuRefresh.Name = "m_mnuRefresh";
            this.m_mnuRefresh.Size = new System.Drawing.Size(169, 22);
            this.m_mnuRefresh.Text = "Refresh Now";
            // 
            // m_sNotGaldaRelPatient
            // 
            this.m_sNotGaldaRelPatient.Description = null;
            this.m_sNotGaldaRelPatient.Value = "This message is not originated from a patient";
            // 
            // m_mnuForward
            // 
            this.m_mnuForward.Name = "m_mnuForward";
            this.m_mnuForward.Size = new System.Drawing.Size(245, 22);
            this.m_mnuForward.Text = "&Forward";
            this.m_mnuForward.Click += new System.EventHandler(this.m_mnuForward_Click);
            // 
            // InboxCommMsgs
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.m_ocxMsgs);
            this.Margin = new System.Windows.Forms.Padding(4);
            this.Name = "InboxCommMsgs";
            this.Size = new System.Drawing.Size(518, 277);
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxMsgs)).EndInit();
            this.m_mnuGridExtensions.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private ocxCommMsgsGrid m_ocxMsgs;
        private System.Windows.Forms.ContextMenuStrip m_mnuGridExtensions;
        private System.Windows.Forms.ToolStripMenuItem m_mnuRefreshNow;
        private System.Windows.Forms.ToolStripSeparator m_mnuSeparator;
        private System.Windows.Forms.ToolStripMenuItem m_mnuRefresh;
        private System.Windows.Forms.ToolStripMenuItem m_mnuAddToNewEncounter;
        private System.Windows.Forms.ToolStripMenuItem m_mnuAddToExistingEncounter;
        private System.Windows.Forms.ToolStripMenuItem m_mnuShowReadItems;
        private System.Windows.Forms.ToolStripMenuItem m_mnuSendTaskTo;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripMenuItem m_mnuGoToChart;
        private System.Windows.Forms.ToolStripMenuItem m_mnuShowRepliedToItems;
        private System.Windows.Forms.ToolStripMenuItem m_mnuShowCompletedItems;
        private System.Windows.Forms.ToolStripMenuItem m_mnuMarkAs;
        private System.Windows.Forms.ToolStripMenuItem m_mnuMarkAsComplete;
        private System.Windows.Forms.ToolStripMenuItem m_mnuMarkAsIncomplete;
        
        private LocalizableString m_sNotGaldaRelPatient;
        private ctlEncoulterContextMenu m_mnuAddToChart;
        private System.Windows.Forms.ToolStripMenuItem m_mnuAddToEncounter;
        private System.Windows.Forms.ToolStripMenuItem m_mnuForward;
    }
}
