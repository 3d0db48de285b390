namespace GalraNo.NextMD.UI
{
    partial class ctlEmrWorkFlowGenericGrid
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ctlEmrWorkFlowGenericGrid));
            this.lblCurrentBranch = new System.Windows.Forms.Label();
            this.lblNoItems = new System.Windows.Forms.Label();
            this.contextMenuStrip1 = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.refreshDataToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItem2 = new System.Windows.Forms.ToolStripMenuItem();
            this.gotoPatientChartToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItem1 = new System.Windows.Forms.ToolStripSeparator();
            this.toolStripMenuItem3 = new System.Windows.Forms.ToolStripMenuItem();
            this.sendTemplateSetToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.revokeTemplateSetToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.dataGridView1 = new System.Windows.Forms.DataGridView();
            this.m_colFrom = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.FirstName = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.m_colSubject = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.m_colReceived = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.forwardToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.contextMenuStrip1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this)).BeginInit();
            this.SuspendLayout();
            // 
            // lblCurrentBranch
            // 
            this.lblCurrentBranch.AutoSize = true;
            this.lblCurrentBranch.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblCurrentBranch.Location = new System.Drawing.Point(20, 133);
            this.lblCurrentBranch.Name = "lblCurrentBranch";
            this.lblCurrentBranch.Size = new System.Drawing.Size(41, 13);
            this.lblCurrentBranch.TabIndex = 1;
            this.lblCurrentBranch.Text = "label1";
            // 
            // lblNoItems
            // 
            this.lblNoItems.AutoSize = true;
            this.lblNoItems.ContextMenuStrip = this.contextMenuStrip1;
            this.lblNoItems.Location = new System.Drawing.Point(20, 103);
            this.lblNoItems.Name = "lblNoItems";
            this.lblNoItems.Size = new System.Drawing.Size(35, 13);
            this.lblNoItems.TabIndex = 3;
            this.lblNoItems.Text = "label1";
            this.lblNoItems.Visible = false;
            // 
            // contextMenuStrip1
            // 
            this.contextMenuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.refreshDataToolStripMenuItem,
            this.toolStripMenuItem2,
            this.gotoPatientChartToolStripMenuItem,
            this.toolStripMenuItem1,
            this.toolStripMenuItem3,
            this.forwardToolStripMenuItem,
            this.sendTemplateSetToolStripMenuItem,
            this.revokeTemplateSetToolStripMenuItem});
            this.contextMenuStrip1.Name = "contextMenuStrip1";
            this.contextMenuStrip1.Size = new System.Drawing.Size(311, 186);
            // 
            // refreshDataToolStripMenuItem
            // 
            this.refreshDataToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("refreshDataToolStripMenuItem.Image")));
            this.refreshDataToolStripMenuItem.Name = "refreshDataToolStripMenuItem";
            this.refreshDataToolStripMenuItem.Size = new System.Drawing.Size(310, 22);
            this.refreshDataToolStripMenuItem.Text = "&Refresh New";
            this.refreshDataToolStripMenuItem.Click += new System.EventHandler(this.refreshDataToolStripMenuItem_Click);
            // 
            // toolStripMenuItem2
            // 
            this.toolStripMenuItem2.Image = ((System.Drawing.Image)(resources.GetObject("toolStripMenuItem2.Image")));
            this.toolStripMenuItem2.Name = "toolStripMenuItem2";
            this.toolStripMenuItem2.Size = new System.Drawing.Size(310, 22);
            this.toolStripMenuItem2.Text = "&Import Selected Online Form";
            this.toolStripMenuItem2.Click += new System.EventHandler(this.toolStripMenuItem2_Click);
            // 
            // gotoPatientChartToolStripMenuItem
            // 
            this.gotoPatientChartToolStripMenuItem.Name = "gotoPatientChartToolStripMenuItem";
            this.gotoPatientChartToolStripMenuItem.Size = new System.Drawing.Size(310, 22);
            this.gotoPatientChartToolStripMenuItem.Text = "Go To Patient Chart";
            this.gotoPatientChartToolStripMenuItem.Click += new System.EventHandler(this.gotoPatientChartToolStripMenuItem_Click);
            // 
            // toolStripMenuItem1
            // 
            this.toolStripMenuItem1.Name = "toolStripMenuItem1";
            this.toolStripMenuItem1.Size = new System.Drawing.Size(307, 6);
            // 
            // toolStripMenuItem3
            // 
            this.toolStripMenuItem3.Name = "toolStripMenuItem3";
            this.toolStripMenuItem3.Size = new System.Drawing.Size(310, 22);
            this.toolStripMenuItem3.Text = "Send &Task To...";
            this.toolStripMenuItem3.Click += new System.EventHandler(this.toolStripMenuItem3_Click);
            // 
            // sendTemplateSetToolStripMenuItem
            // 
            this.sendTemplateSetToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("sendTemplateSetToolStripMenuItem.Image")));
            this.sendTemplateSetToolStripMenuItem.Name = "sendTemplateSetToolStripMenuItem";
            this.sendTemplateSetToolStripMenuItem.Size = new System.Drawing.Size(310, 22);
            this.sendTemplateSetToolStripMenuItem.Text = "&Send Online Form To Selected Patient";
            this.sendTemplateSetToolStripMenuItem.Click += new System.EventHandler(this.sendTemplateSetToolStripMenuItem_Click);
            // 
            // revokeTemplateSetToolStripMenuItem
            // 
            this.revokeTemplateSetToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("revokeTemplateSetToolStripMenuItem.Image")));
            this.revokeTemplateSetToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Fuchsia;
            this.revokeTemplateSetToolStripMenuItem.Name = "revokeTemplateSetToolStripMenuItem";
            this.revokeTemplateSetToolStripMenuItem.Size = new System.Drawing.Size(310, 22);
            this.revokeTemplateSetToolStripMenuItem.Text = "&Revoke Assigned Online Form from a Patient";
            this.revokeTemplateSetToolStripMenuItem.Visible = false;
            this.revokeTemplateSetToolStripMenuItem.Click += new System.EventHandler(this.revokeTemplateSetToolStripMenuItem_Click);
            // 
            // dataGridView1
            // 
            this.dataGridView1.AllowUserToAddRows = false;
            this.dataGridView1.AllowUserToDeleteRows = false;
            this.dataGridView1.AllowUserToOrderColumns = true;
            this.dataGridView1.AllowUserToResizeRows = false;
            this.dataGridView1.BackgroundColor = System.Drawing.SystemColors.Control;
            this.dataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            this.dataGridView1.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.m_colFrom,
            this.FirstName,
            this.m_colSubject,
            this.m_colReceived});
            this.dataGridView1.ContextMenuStrip = this.contextMenuStrip1;
            this.dataGridView1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dataGridView1.EnableHeadersVisualStyles = false;
            this.dataGridView1.GridColor = System.Drawing.Color.Gainsboro;
            this.dataGridView1.Location = new System.Drawing.Point(0, 0);
            this.dataGridView1.MultiSelect = false;
            this.dataGridView1.Name = "dataGridView1";
            this.dataGridView1.ReadOnly = true;
            this.dataGridView1.RowHeadersVisible = false;
            this.dataGridView1.RowHeadersWidth = 17;
            this.dataGridView1.RowTemplate.DefaultCellStyle.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.dataGridView1.RowTemplate.Height = 16;
            this.dataGridView1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.dataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dataGridView1.Size = new System.Drawing.Size(707, 360);
            this.dataGridView1.TabIndex = 4;
            this.dataGridView1.DataSourceChanged += new System.EventHandler(this.dataGridView1_DataSourceChanged);
            this.dataGridView1.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dataGridView1_CellClick);
            this.dataGridView1.CellContentClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dataGridView1_CellContentClick_1);
            this.dataGridView1.CellContentDoubleClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dataGridView1_CellContentDoubleClick_1);
            this.dataGridView1.CellDoubleClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dataGridView1_CellDoubleClick);
            this.dataGridView1.ColumnHeaderMouseClick += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.dataGridView1_ColumnHeaderMouseClick);
            this.dataGridView1.SelectionChanged += new System.EventHandler(this.dataGridView1_SelectionChanged);
            this.dataGridView1.BindingContextChanged += new System.EventHandler(this.dataGridView1_BindingContextChanged);
            // 
            // m_colFrom
            // 
            this.m_colFrom.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.m_colFrom.DataPropertyName = "Name";
            this.m_colFrom.HeaderText = "Online Form Name";
            this.m_colFrom.Name = "m_colFrom";
            this.m_colFrom.ReadOnly = true;
            this.m_colFrom.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic;
            this.m_colFrom.ToolTipText = "Sort by: Form name";
            // 
            // FirstName
            // 
            this.FirstName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.FirstName.DataPropertyName = "PatientFirstName";
            this.FirstName.HeaderText = "First Name";
            this.FirstName.Name = "FirstName";
            this.FirstName.ReadOnly = true;
            this.FirstName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic;
            this.FirstName.ToolTipText = "Sort by: First name";
            // 
            // m_colSubject
            // 
            this.m_colSubject.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.m_colSubject.DataPropertyName = "PatientLastName";
            this.m_colSubject.HeaderText = "Last Name";
            this.m_colSubject.Name = "m_colSubject";
            this.m_colSubject.ReadOnly = true;
            this.m_colSubject.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic;
            this.m_colSubject.ToolTipText = "Sort by: Last name";
            // 
            // m_colReceived
            // 
            this.m_colReceived.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.m_colReceived.DataPropertyName = "DateCompletedLocalTime";
            this.m_colReceived.HeaderText = "Received";
            this.m_colReceived.Name = "m_colReceived";
            this.m_colReceived.ReadOnly = true;
            this.m_colReceived.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic;
            this.m_colReceived.ToolTipText = "Sort by: Received";
            // 
            // forwardToolStripMenuItem
            // 
            this.forwardToolStripMenuItem.Name = "forwardToolStripMenuItem";
            this.forwardToolStripMenuItem.Size = new System.Drawing.Size(310, 22);
            this.forwardToolStripMenuItem.Text = "&Forward";
            this.forwardToolStripMenuItem.Click += new System.EventHandler(this.forwardToolStripMenuItem_Click);
            // 
            // ctlEmrWorkFlowGenericGrid
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.Controls.Add(this.lblNoItems);
            this.Controls.Add(this.dataGridView1);
            this.Controls.Add(this.lblCurrentBranch);
            this.Name = "ctlEmrWorkFlowGenericGrid";
            this.Size = new System.Drawing.Size(707, 360);
            this.contextMenuStrip1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Label lblCurrentBranch;
        private System.Windows.Forms.Label lblNoItems;
        private System.Windows.Forms.DataGridView dataGridView1;
        private System.Windows.Forms.ContextMenuStrip contextMenuStrip1;
        private System.Windows.Forms.ToolStripMenuItem refreshDataToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem gotoPatientChartToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripMenuItem1;
        private System.Windows.Forms.ToolStripMenuItem sendTemplateSetToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem revokeTemplateSetToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItem2;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItem3;
        private System.Windows.Forms.DataGridViewTextBoxColumn m_colFrom;
        private System.Windows.Forms.DataGridViewTextBoxColumn FirstName;
        private System.Windows.Forms.DataGridViewTextBoxColumn m_colSubject;
        private System.Windows.Forms.DataGridViewTextBoxColumn m_colReceived;
        private System.Windows.Forms.ToolStripMenuItem forwardToolStripMenuItem;

    }
}
