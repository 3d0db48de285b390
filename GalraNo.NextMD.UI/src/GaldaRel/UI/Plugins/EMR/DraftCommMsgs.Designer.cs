namespace GalraNo.GaldaRel.UI.Plugins.EMR
{
    partial class DraftCommMsgs
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
  
        private ocxCommMsgsGrid m_ocxCommMsgsGrid;
        private System.Windows.Forms.ContextMenuStrip m_mnuGridExtensions;
        private System.Windows.Forms.ToolStripMenuItem m_mnuRefresh;
        private System.Windows.Forms.ToolStripMenuItem deleteDraftToolStripMenuItem;

        private GalraNo.GaldaRel.UI.LocalizableString m_sDeleteSingleMsg;
        private GalraNo.GaldaRel.UI.LocalizableString m_sDeleteMultiMsg;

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
            this.m_ocxCommMsgsGrid = new GalraNo.NextMD.UI.ocxCommMsgsGrid();
            this.m_mnuGridExtensions = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.m_mnuRefresh = new System.Windows.Forms.ToolStripMenuItem();
            this.deleteDraftToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.m_sDeleteSingleMsg = new GalraNo.GaldaRel.UI.LocalizableString();
            this.m_sDeleteMultiMsg = new GalraNo.GaldaRel.UI.LocalizableString();
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxCommMsgsGrid)).BeginInit();
            this.m_mnuGridExtensions.SuspendLayout();
            this.SuspendLayout();
            // 
            // m_ocxCommMsgsGrid
            // 
            this.m_ocxCommMsgsGrid.BackColor = System.Drawing.Color.White;
            this.m_ocxCommMsgsGrid.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.m_ocxCommMsgsGrid.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_ocxCommMsgsGrid.GridLinesColor = System.Drawing.Color.Gainsboro;
            this.m_ocxCommMsgsGrid.Location = new System.Drawing.Point(0, 0);
            this.m_ocxCommMsgsGrid.Margin = new System.Windows.Forms.Padding(0);
            this.m_ocxCommMsgsGrid.Name = "m_ocxCommMsgsGrid";
            this.m_ocxCommMsgsGrid.ReadItemsFont = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.m_ocxCommMsgsGrid.RepliedItemsFont = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.m_ocxCommMsgsGrid.ShowCharted = false;
            this.m_ocxCommMsgsGrid.ShowComplete = false;
            this.m_ocxCommMsgsGrid.ShowPriority = true;
            this.m_ocxCommMsgsGrid.ShowReceived = false;
            this.m_ocxCommMsgsGrid.ShowSent = false;
            this.m_ocxCommMsgsGrid.ShowStatus = false;
            this.m_ocxCommMsgsGrid.ShowSubject = true;
            this.m_ocxCommMsgsGrid.Size = new System.Drawing.Size(398, 319);
            this.m_ocxCommMsgsGrid.TabIndex = 0;
            this.m_ocxCommMsgsGrid.UnreadItemsFont = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Bold);
            // 
            // m_mnuGridExtensions
            // 
            this.m_mnuGridExtensions.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_mnuRefresh,
            this.deleteDraftToolStripMenuItem});
            this.m_mnuGridExtensions.Name = "m_mnuGridExtensions";
            this.m_mnuGridExtensions.Size = new System.Drawing.Size(167, 26);
            // 
            // m_mnuRefresh
            // 
            this.m_mnuRefresh.Name = "m_mnuRefresh";
            this.m_mnuRefresh.ShortcutKeys = System.Windows.Forms.Keys.F5;
            this.m_mnuRefresh.Size = new System.Drawing.Size(166, 22);
            this.m_mnuRefresh.Text = "&Refresh Now";
            this.m_mnuRefresh.Click += new System.EventHandler(this.m_mnuRefresh_Click);
            // 
            // deleteDraftToolStripMenuItem
            // 
            this.deleteDraftToolStripMenuItem.Name = "deleteDraftToolStripMenuItem";
            this.deleteDraftToolStripMenuItem.Size = new System.Drawing.Size(166, 22);
            this.deleteDraftToolStripMenuItem.Text = "&Delete Draft";
            this.deleteDraftToolStripMenuItem.Click += new System.EventHandler(this.deleteDraftToolStripMenuItem_Click);
            // 
            // m_sDeleteSingleMsg
            // 
            this.m_sDeleteSingleMsg.Description = null;
            this.m_sDeleteSingleMsg.Value = "Are you sure you want to delete this draft?";
            // 
            // m_sDeleteMultiMsg
            // 
            this.m_sDeleteMultiMsg.Description = null;
            this.m_sDeleteMultiMsg.Value = "Are you sure you want to delete {0} items?";
            // 
            // DraftCommMsgs
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.m_ocxCommMsgsGrid);
            this.Margin = new System.Windows.Forms.Padding(2);
            this.Name = "DraftCommMsgs";
            this.Size = new System.Drawing.Size(398, 319);
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxCommMsgsGrid)).EndInit();
            this.m_mnuGridExtensions.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion
    }
}
