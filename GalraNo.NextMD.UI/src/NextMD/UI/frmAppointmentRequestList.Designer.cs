namespace GalraNo.NextMD.UI
{
    partial class frmAppointmentRequestList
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

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmAppointmentRequestList));
            this.m_Splitter = new System.Windows.Forms.SplitContainer();
            this.m_lblTheseProviders = new System.Windows.Forms.Label();
            this.m_lvOnlineIds = new System.Windows.Forms.ListView();
            this.m_colRowHeader = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader()));
            this.m_colName = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader()));
            this.m_lblPendingApptReqsFor = new System.Windows.Forms.Label();
            this.m_grdPendingApptReqs = new System.Windows.Forms.DataGridView();
            this.m_colPriority = ((System.Windows.Forms.DataGridViewTextBoxColumn)(new System.Windows.Forms.DataGridViewTextBoxColumn()));
            this.m_colRequested = ((System.Windows.Forms.DataGridViewTextBoxColumn)(new System.Windows.Forms.DataGridViewTextBoxColumn()));
            this.m_colRequestedProvider = ((System.Windows.Forms.DataGridViewTextBoxColumn)(new System.Windows.Forms.DataGridViewTextBoxColumn()));
            this.m_colPatientName = ((System.Windows.Forms.DataGridViewTextBoxColumn)(new System.Windows.Forms.DataGridViewTextBoxColumn()));
            this.m_colReason = ((System.Windows.Forms.DataGridViewTextBoxColumn)(new System.Windows.Forms.DataGridViewTextBoxColumn()));
            this.m_pnlFormFill = new System.Windows.Forms.Panel();
            this.m_sAnyProvider = new GalraNo.GaldaRel.UI.LocalizableString();
            this.m_sNoProviderRequested = new GalraNo.GaldaRel.UI.LocalizableString();
            this.m_tmrAutoRefresh = new System.Windows.Forms.Timer(this.components);
            this.m_Splitter.Panel1.SuspendLayout();
            this.m_Splitter.Panel2.SuspendLayout();
            this.m_Splitter.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.m_grdPendingApptReqs)).BeginInit();
            this.m_pnlFormFill.SuspendLayout();
            this.SuspendLayout();
            // 
            // m_Splitter
            // 
            resources.ApplyResources(this.m_Splitter, "m_Splitter");
            this.m_Splitter.Name = "m_Splitter";
            // 
            // m_Splitter.Panel1
            // 
            this.m_Splitter.Panel1.Controls.Add(this.m_lblTheseProviders);
            this.m_Splitter.Panel1.Controls.Add(this.m_lvOnlineIds);
            // 
            // m_Splitter.Panel2
            // 
            this.m_Splitter.Panel2.Controls.Add(this.m_lblPendingApptReqsFor);
            this.m_Splitter.Panel2.Controls.Add(this.m_grdPendingApptReqs);
            // 
            // m_lblTheseProviders
            // 
            resources.ApplyResources(this.m_lblTheseProviders, "m_lblTheseProviders");
            this.m_lblTheseProviders.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Small_Label_Font;
            this.m_lblTheseProviders.Name = "m_lblTheseProviders";
            // 
            // m_lvOnlineIds
            // 
            resources.ApplyResources(this.m_lvOnlineIds, "m_lvOnlineIds");
            this.m_lvOnlineIds.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.m_colRowHeader,
            this.m_colName});
            this.m_lvOnlineIds.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Control_Font;
            this.m_lvOnlineIds.FullRowSelect = true;
            this.m_lvOnlineIds.Groups.AddRange(new System.Windows.Forms.ListViewGroup[] {
            ((System.Windows.Forms.ListViewGroup)(resources.GetObject("m_lvOnlineIds.Groups"))),
            ((System.Windows.Forms.ListViewGroup)(resources.GetObject("m_lvOnlineIds.Groups1")))});
            this.m_lvOnlineIds.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None;
            this.m_lvOnlineIds.HideSelection = false;
            this.m_lvOnlineIds.Name = "m_lvOnlineIds";
            this.m_lvOnlineIds.Sorting = System.Windows.Forms.SortOrder.Ascending;
            this.m_lvOnlineIds.UseCompatibleStateImageBehavior = false;
            this.m_lvOnlineIds.View = System.Windows.Forms.View.Details;
            // 
            // m_colRowHeader
            // 
            resources.ApplyResources(this.m_colRowHeader, "m_colRowHeader");
            // 
            // m_colName
            // 
            resources.ApplyResources(this.m_colName, "m_colName");
            // 
            // m_lblPendingApptReqsFor
            // 
            resources.ApplyResources(this.m_lblPendingApptReqsFor, "m_lblPendingApptReqsFor");
            this.m_lblPendingApptReqsFor.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Header_1_Font;
            this.m_lblPendingApptReqsFor.Name = "m_lblPendingApptReqsFor";
            // 
            // m_grdPendingApptReqs
            // 
            this.m_grdPendingApptReqs.AllowUserToAddRows = false;
            this.m_grdPendingApptReqs.AllowUserToDeleteRows = false;
            resources.ApplyResources(this.m_grdPendingApptReqs, "m_grdPendingApptReqs");
            this.m_grdPendingApptReqs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.m_grdPendingApptReqs.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.m_colPriority,
            this.m_colRequested,
            this.m_colRequestedProvider,
            this.m_colPatientName,
            this.m_colReason});
            this.m_grdPendingApptReqs.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Control_Font;
            this.m_grdPendingApptReqs.GridColor = System.Drawing.Color.LightGray;
            this.m_grdPendingApptReqs.Name = "m_grdPendingApptReqs";
            this.m_grdPendingApptReqs.ReadOnly = true;
            this.m_grdPendingApptReqs.RowHeadersVisible = false;
            this.m_grdPendingApptReqs.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            // 
            // m_colPriority
            // 
            this.m_colPriority.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells;
            resources.ApplyResources(this.m_colPriority, "m_colPriority");
            this.m_colPriority.Name = "m_colPriority";
            this.m_colPriority.ReadOnly = true;
            this.m_colPriority.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.m_colPriority.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // m_colRequested
            // 
            this.m_colRequested.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells;
            resources.ApplyResources(this.m_colRequested, "m_colRequested");
            this.m_colRequested.Name = "m_colRequested";
            this.m_colRequested.ReadOnly = true;
            // 
            // m_colRequestedProvider
            // 
            this.m_colRequestedProvider.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader;
            resources.ApplyResources(this.m_colRequestedProvider, "m_colRequestedProvider");
            this.m_colRequestedProvider.Name = "m_colRequestedProvider";
            this.m_colRequestedProvider.ReadOnly = true;
            // 
            // m_colPatientName
            // 
            this.m_colPatientName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells;
            resources.ApplyResources(this.m_colPatientName, "m_colPatientName");
            this.m_colPatientName.Name = "m_colPatientName";
            this.m_colPatientName.ReadOnly = true;
            // 
            // m_colReason
            // 
            this.m_colReason.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            resources.ApplyResources(this.m_colReason, "m_colReason");
            this.m_colReason.Name = "m_colReason";
            this.m_colReason.ReadOnly = true;
            // 
            // m_pnlFormFill
            // 
            this.m_pnlFormFill.Controls.Add(this.m_Splitter);
            resources.ApplyResources(this.m_pnlFormFill, "m_pnlFormFill");
            this.m_pnlFormFill.Name = "m_pnlFormFill";
            // 
            // m_sAnyProvider
            // 
            resources.ApplyResources(this.m_sAnyProvider, "m_sAnyProvider");
            // 
            // m_sNoProviderRequested
            // 
            resources.ApplyResources(this.m_sNoProviderRequested, "m_sNoProviderRequested");
            // 
            // m_tmrAutoRefresh
            // 
            this.m_tmrAutoRefresh.Interval = 300000;
            this.m_tmrAutoRefresh.Tick += new System.EventHandler(this.m_tmrAutoRefresh_Tick);
            // 
            // frmAppointmentRequestList
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.m_pnlFormFill);
            this.Name = "frmAppointmentRequestList";
            this.m_Splitter.Panel1.ResumeLayout(false);
            this.m_Splitter.Panel2.ResumeLayout(false);
            this.m_Splitter.Panel2.PerformLayout();
            this.m_Splitter.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.m_grdPendingApptReqs)).EndInit();
            this.m_pnlFormFill.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.Panel m_pnlFormFill;
        private System.Windows.Forms.SplitContainer m_Splitter;
        private System.Windows.Forms.DataGridView m_grdPendingApptReqs;
        private System.Windows.Forms.ListView m_lvOnlineIds;
        private System.Windows.Forms.ColumnHeader m_colRowHeader;
        private System.Windows.Forms.ColumnHeader m_colName;
        private System.Windows.Forms.Label m_lblPendingApptReqsFor;
        private System.Windows.Forms.Label m_lblTheseProviders;
        private LocalizableString m_sAnyProvider;
        private LocalizableString m_sNoProviderRequested;
        private System.Windows.Forms.Timer m_tmrAutoRefresh;
        private System.Windows.Forms.DataGridViewTextBoxColumn m_colPriority;
        private System.Windows.Forms.DataGridViewTextBoxColumn m_colRequested;
        private System.Windows.Forms.DataGridViewTextBoxColumn m_colRequestedProvider;
        private System.Windows.Forms.DataGridViewTextBoxColumn m_colPatientName;
        private System.Windows.Forms.DataGridViewTextBoxColumn m_colReason;
    }
}
