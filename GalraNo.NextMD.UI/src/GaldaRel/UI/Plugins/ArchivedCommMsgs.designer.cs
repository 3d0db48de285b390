using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.GaldaRel.UI.Plugins
{
    internal partial class ArchivedCommMsgs
    {
        #region DesignerVariables
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private IContainer components = null;

        private ocxCommMsgsGrid m_ocxArchivedMsgs;
        private System.Windows.Forms.ContextMenuStrip m_mnuGridExtensions;
        private System.Windows.Forms.ToolStripMenuItem m_mnuRefreshNow;
        private System.Windows.Forms.ToolStripSeparator m_mnuSeparator;
        private System.Windows.Forms.ToolStripMenuItem m_mnuRefresh;
        private System.Windows.Forms.ToolStripMenuItem m_mnuAddToNewEncounter;
        private System.Windows.Forms.ToolStripMenuItem m_mnuAddToExistingEncounter;
        private System.Windows.Forms.ToolStripMenuItem m_mnuShowReadItems;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripMenuItem m_mnuGoToChart;
        private System.Windows.Forms.ToolStripMenuItem m_mnuShowRepliedToItems;
        private System.Windows.Forms.ToolStripMenuItem m_mnuShowCompletedItems;

        private LocalizableString m_sNotGaldaRelPatient;
        #endregion DesignerVariables

        #region Dispose
        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }

            base.Dispose(disposing);
        }
        #endregion Dispose

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.m_ocxArchivedMsgs = new ocxCommMsgsGrid();
            this.m_mnuGridExtensions = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.m_mnuSeparator = new System.Windows.Forms.ToolStripSeparator();
            this.m_mnuRefreshNow = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuGoToChart = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuAddToNewEncounter = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuAddToExistingEncounter = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.m_mnuShowReadItems = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuShowRepliedToItems = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuShowCompletedItems = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuRefresh = new System.Windows.Forms.ToolStripMenuItem();
            this.m_sNotGaldaRelPatient = new GalraNo.GaldaRel.UI.LocalizableString();
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxArchivedMsgs)).BeginInit();
            this.m_mnuGridExtensions.SuspendLayout();
            this.SuspendLayout();
            // 
            // m_ocxArchivedMsgs
            // 
            this.m_ocxArchivedMsgs.BackColor = System.Drawing.Color.White;
            this.m_ocxArchivedMsgs.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.m_ocxArchivedMsgs.ColumnFromHeaderText = "From";
            this.m_ocxArchivedMsgs.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_ocxArchivedMsgs.GridLinesColor = System.Drawing.Color.Gainsboro;
            this.m_ocxArchivedMsgs.Location = new System.Drawing.Point(0, 0);
            this.m_ocxArchivedMsgs.Margin = new System.Windows.Forms.Padding(0);
            this.m_ocxArchivedMsgs.Name = "m_ocxArchivedMsgs";
            this.m_ocxArchivedMsgs.ReadItemsFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.m_ocxArchivedMsgs.RepliedItemsFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.m_ocxArchivedMsgs.ShowCharted = true;
            this.m_ocxArchivedMsgs.ShowComplete = true;
            this.m_ocxArchivedMsgs.ShowDeleteMenu = true;
            this.m_ocxArchivedMsgs.ShowPriority = true;
            this.m_ocxArchivedMsgs.ShowReceived = true;
            this.m_ocxArchivedMsgs.ShowSent = false;
            this.m_ocxArchivedMsgs.ShowStatus = true;
            this.m_ocxArchivedMsgs.ShowSubject = true;
            this.m_ocxArchivedMsgs.Size = new System.Drawing.Size(518, 277);
            this.m_ocxArchivedMsgs.TabIndex = 4;
            this.m_ocxArchivedMsgs.UnreadItemsFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
            this.m_ocxArchivedMsgs.ExtendContextMenu += new ExtendContextMenuEventHandler(this.m_ocxMsgs_ExtendContextMenu);
            // 
            // m_mnuGridExtensions
            // 
            this.m_mnuGridExtensions.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_mnuSeparator,
            this.m_mnuRefreshNow,
            this.m_mnuGoToChart,
            this.m_mnuAddToNewEncounter,
            this.m_mnuAddToExistingEncounter,
            this.toolStripSeparator1,
            this.m_mnuShowReadItems,
            this.m_mnuShowRepliedToItems,
            this.m_mnuShowCompletedItems});
            this.m_mnuGridExtensions.Name = "m_mnuGridExtensions";
            this.m_mnuGridExtensions.Size = new System.Drawing.Size(244, 170);
            // 
            // m_mnuSeparator
            // 
            this.m_mnuSeparator.Name = "m_mnuSeparator";
            this.m_mnuSeparator.Size = new System.Drawing.Size(240, 6);
            // 
            // m_mnuRefreshNow
            // 
            this.m_mnuRefreshNow.Image = global::GalraNo.GaldaRel.UI.Properties.Resources.png_stock_refresh_16_1;
            this.m_mnuRefreshNow.Name = "m_mnuRefreshNow";
            this.m_mnuRefreshNow.ShortcutKeys = System.Windows.Forms.Keys.F5;
            this.m_mnuRefreshNow.Size = new System.Drawing.Size(243, 22);
            this.m_mnuRefreshNow.Text = "&Refresh Now";
            this.m_mnuRefreshNow.Click += new System.EventHandler(this.m_mnuRefreshNow_Click);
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
            this.m_mnuAddToNewEncounter.Text = "Add to Chart, New Encounter";
            this.m_mnuAddToNewEncounter.Click += new System.EventHandler(this.m_mnuAddToNewEncounter_Click);
            // 
            // m_mnuAddToExistingEncounter
            // 
            this.m_mnuAddToExistingEncounter.Name = "m_mnuAddToExistingEncounter";
            this.m_mnuAddToExistingEncounter.Size = new System.Drawing.Size(243, 22);
            this.m_mnuAddToExistingEncounter.Text = "Add to Chart, Existing Encounter";
            this.m_mnuAddToExistingEncounter.Click += new System.EventHandler(this.m_mnuAddToExistingEncounter_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(240, 6);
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
            // m_mnuShowCompletedItems
            // 
            this.m_mnuShowCompletedItems.Checked = true;
            this.m_mnuShowCompletedItems.CheckOnClick = true;
            this.m_mnuShowCompletedItems.CheckState = System.Windows.Forms.CheckState.Checked;
            this.m_mnuShowCompletedItems.Name = "m_mnuShowCompletedItems";
            this.m_mnuShowCompletedItems.Size = new System.Drawing.Size(243, 22);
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
            // ArchivedCommMsgs
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.m_ocxArchivedMsgs);
            this.Margin = new System.Windows.Forms.Padding(4);
            this.Name = "ArchivedCommMsgs";
            this.Size = new System.Drawing.Size(518, 277);
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxArchivedMsgs)).EndInit();
            this.m_mnuGridExtensions.ResumeLayout(false);
            this.ResumeLayout(false);

        }
        #endregion Component Designer generated code

    }
}
