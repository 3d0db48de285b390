namespace GalraNo.NextMD.UI.Plugins
{
    partial class ScheduledCommMsgs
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
            components = new System.ComponentModel.Container();
            this.m_ocxScheduledMsgs = new GalraNo.NextMD.UI.ocxCommMsgsGrid();
            this.m_mnuRefresh = new System.Windows.Forms.ToolStripMenuItem();
            this.m_sNotNextMDPatient = new GalraNo.GaldaRel.UI.LocalizableString();
            this.m_mnuGridExtensions = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.deleteDraftToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.m_sDeleteSingleMsg = new GalraNo.GaldaRel.UI.LocalizableString();
            this.m_sDeleteMultiMsg = new GalraNo.GaldaRel.UI.LocalizableString();
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxScheduledMsgs)).BeginInit();
            this.m_mnuGridExtensions.SuspendLayout();
            this.SuspendLayout();
            // 
            // m_ocxScheduledMsgs
            // 
            this.m_ocxScheduledMsgs.BackColor = System.Drawing.Color.White;
            this.m_ocxScheduledMsgs.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.m_ocxScheduledMsgs.ColumnFromHeaderText = "From";
            this.m_ocxScheduledMsgs.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_ocxScheduledMsgs.GridLinesColor = System.Drawing.Color.Gainsboro;
            this.m_ocxScheduledMsgs.Location = new System.Drawing.Point(0, 0);
            this.m_ocxScheduledMsgs.Margin = new System.Windows.Forms.Padding(0);
            this.m_ocxScheduledMsgs.Name = "m_ocxScheduledMsgs";
            this.m_ocxScheduledMsgs.ReadItemsFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.m_ocxScheduledMsgs.RepliedItemsFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.m_ocxScheduledMsgs.ShowCharted = false;
            this.m_ocxScheduledMsgs.ShowComplete = false;
            this.m_ocxScheduledMsgs.ShowDeleteMenu = true;
            this.m_ocxScheduledMsgs.ShowDeliveryDate = true;
            this.m_ocxScheduledMsgs.ShowPriority = true;
            this.m_ocxScheduledMsgs.ShowReceived = false;
            this.m_ocxScheduledMsgs.ShowSent = false;
            this.m_ocxScheduledMsgs.ShowStatus = false;
            this.m_ocxScheduledMsgs.ShowSubject = true;
            this.m_ocxScheduledMsgs.ShowToField = true;
            this.m_ocxScheduledMsgs.Size = new System.Drawing.Size(691, 341);
            this.m_ocxScheduledMsgs.TabIndex = 4;
            this.m_ocxScheduledMsgs.UnreadItemsFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
            // 
            // m_mnuRefresh
            // 
            this.m_mnuRefresh.Name = "m_mnuRefresh";
            this.m_mnuRefresh.ShortcutKeys = System.Windows.Forms.Keys.F5;
            this.m_mnuRefresh.Size = new System.Drawing.Size(160, 22);
            this.m_mnuRefresh.Text = "&Refresh Now";
            // 
            // m_sNotNextMDPatient
            // 
            this.m_sNotNextMDPatient.Description = null;
            this.m_sNotNextMDPatient.Value = "This message is not originated from a patient";
            // 
            // m_mnuGridExtensions
            // 
            this.m_mnuGridExtensions.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_mnuRefresh,
            this.deleteDraftToolStripMenuItem});
            this.m_mnuGridExtensions.Name = "m_mnuGridExtensions";
            this.m_mnuGridExtensions.Size = new System.Drawing.Size(161, 70);
            // 
            // deleteDraftToolStripMenuItem
            // 
            this.deleteDraftToolStripMenuItem.Name = "deleteDraftToolStripMenuItem";
            this.deleteDraftToolStripMenuItem.Size = new System.Drawing.Size(160, 22);
            this.deleteDraftToolStripMenuItem.Text = "&Delete";
            this.deleteDraftToolStripMenuItem.Visible = false;
            // 
            // m_sDeleteSingleMsg
            // 
            this.m_sDeleteSingleMsg.Description = null;
            this.m_sDeleteSingleMsg.Value = "Are you sure you want to delete \"{0}\"?";
            // 
            // m_sDeleteMultiMsg
            // 
            this.m_sDeleteMultiMsg.Description = null;
            this.m_sDeleteMultiMsg.Value = "Are you sure you want to delete {0} items?";
            // 
            // ScheduledCommMsgs
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(8F, 16F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.m_ocxScheduledMsgs);
            this.Margin = new System.Windows.Forms.Padding(5, 5, 5, 5);
            this.Name = "ScheduledCommMsgs";
            this.Size = new System.Drawing.Size(691, 341);
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxScheduledMsgs)).EndInit();
            this.m_mnuGridExtensions.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private ocxCommMsgsGrid m_ocxScheduledMsgs;
        private System.Windows.Forms.ToolStripMenuItem m_mnuRefresh;
        private GalraNo.GaldaRel.UI.LocalizableString m_sNotNextMDPatient;
        private new System.Windows.Forms.ContextMenuStrip m_mnuGridExtensions;
        private System.Windows.Forms.ToolStripMenuItem deleteDraftToolStripMenuItem;
        private GalraNo.GaldaRel.UI.LocalizableString m_sDeleteSingleMsg;
        private GalraNo.GaldaRel.UI.LocalizableString m_sDeleteMultiMsg;
    }
}
