namespace GalraNo.EMR.Dialogs.SuppressDUR
{
    partial class PedDURView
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
            this.panel2 = new System.Windows.Forms.Panel();
            this.label2 = new System.Windows.Forms.Label();
            this.panel1 = new System.Windows.Forms.Panel();
            this.btnSave = new System.Windows.Forms.Button();
            this.tabControl1 = new System.Windows.Forms.TabControl();
            this.PedLvlPage1 = new System.Windows.Forms.TabPage();
            this.PedPrecLvl1 = new System.Windows.Forms.DataGridView();
            this.pedDURModelBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.PedLvlPage2 = new System.Windows.Forms.TabPage();
            this.PedPrecLvl2 = new System.Windows.Forms.DataGridView();
            this.PedLvlPage3 = new System.Windows.Forms.TabPage();
            this.PedPrecLvl3 = new System.Windows.Forms.DataGridView();
            this.pediselectDataGridViewCheckBoxColumn2 = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.pedidescDataGridViewTextBoxColumn2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.pedilevelDataGridViewTextBoxColumn2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.pediminageDataGridViewTextBoxColumn2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.pedimaxageDataGridViewTextBoxColumn2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.pedicmntDataGridViewTextBoxColumn2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.pedicodeDataGridViewTextBoxColumn2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.pediselectDataGridViewCheckBoxColumn = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.pedidescDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.pedilevelDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.pediminageDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.pedimaxageDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.pedicmntDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.pedicodeDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.pediselectDataGridViewCheckBoxColumn1 = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.pedidescDataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.pedilevelDataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.pediminageDataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.pedimaxageDataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.pedicmntDataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.pedicodeDataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.panel2.SuspendLayout();
            this.panel1.SuspendLayout();
            this.tabControl1.SuspendLayout();
            this.PedLvlPage1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.PedPrecLvl1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pedDURModelBindingSource)).BeginInit();
            this.PedLvlPage2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.PedPrecLvl2)).BeginInit();
            this.PedLvlPage3.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.PedPrecLvl3)).BeginInit();
            this.SuspendLayout();
            // 
            // panel2
            // 
            this.panel2.Controls.Add(this.label2);
            this.panel2.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel2.Location = new System.Drawing.Point(0, 0);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(790, 52);
            this.panel2.TabIndex = 6;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label2.Location = new System.Drawing.Point(3, 20);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(241, 13);
            this.label2.TabIndex = 0;
            this.label2.Text = "Select Pediatric Precautions to suppress:";
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.btnSave);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panel1.Location = new System.Drawing.Point(0, 404);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(790, 35);
            this.panel1.TabIndex = 7;
            // 
            // btnSave
            // 
            this.btnSave.Location = new System.Drawing.Point(358, 6);
            this.btnSave.Name = "btnSave";
            this.btnSave.Size = new System.Drawing.Size(75, 23);
            this.btnSave.TabIndex = 1;
            this.btnSave.Text = "Save";
            this.btnSave.UseVisualStyleBackColor = true;
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // tabControl1
            // 
            this.tabControl1.Controls.Add(this.PedLvlPage1);
            this.tabControl1.Controls.Add(this.PedLvlPage2);
            this.tabControl1.Controls.Add(this.PedLvlPage3);
            this.tabControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tabControl1.Location = new System.Drawing.Point(0, 52);
            this.tabControl1.Name = "tabControl1";
            this.tabControl1.SelectedIndex = 0;
            this.tabControl1.Size = new System.Drawing.Size(790, 352);
            this.tabControl1.TabIndex = 8;
            // 
            // PedLvlPage1
            // 
            this.PedLvlPage1.Controls.Add(this.PedPrecLvl1);
            this.PedLvlPage1.Location = new System.Drawing.Point(4, 22);
            this.PedLvlPage1.Name = "PedLvlPage1";
            this.PedLvlPage1.Padding = new System.Windows.Forms.Padding(3);
            this.PedLvlPage1.Size = new System.Drawing.Size(782, 326);
            this.PedLvlPage1.TabIndex = 0;
            this.PedLvlPage1.Text = "Contraindications";
            this.PedLvlPage1.UseVisualStyleBackColor = true;
            // 
            // PedPrecLvl1
            // 
            this.PedPrecLvl1.AllowUserToAddRows = false;
            this.PedPrecLvl1.AllowUserToDeleteRows = false;
            this.PedPrecLvl1.AutoGenerateColumns = false;
            this.PedPrecLvl1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.PedPrecLvl1.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.pediselectDataGridViewCheckBoxColumn2,
            this.pedidescDataGridViewTextBoxColumn2,
            this.pedilevelDataGridViewTextBoxColumn2,
            this.pediminageDataGridViewTextBoxColumn2,
            this.pedimaxageDataGridViewTextBoxColumn2,
            this.pedicmntDataGridViewTextBoxColumn2,
            this.pedicodeDataGridViewTextBoxColumn2});
            this.PedPrecLvl1.DataMember = "PedDurLvl1Precautions";
            this.PedPrecLvl1.DataSource = this.pedDURModelBindingSource;
            this.PedPrecLvl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.PedPrecLvl1.Location = new System.Drawing.Point(3, 3);
            this.PedPrecLvl1.Name = "PedPrecLvl1";
            this.PedPrecLvl1.RowHeadersVisible = false;
            this.PedPrecLvl1.Size = new System.Drawing.Size(776, 320);
            this.PedPrecLvl1.TabIndex = 0;
            // 
            // pedDURModelBindingSource
            // 
            this.pedDURModelBindingSource.DataSource = typeof(GalraNo.EMR.Dialogs.SuppressDUR.PedDurModelCollection);
            // 
            // PedLvlPage2
            // 
            this.PedLvlPage2.Controls.Add(this.PedPrecLvl2);
            this.PedLvlPage2.Location = new System.Drawing.Point(4, 22);
            this.PedLvlPage2.Name = "PedLvlPage2";
            this.PedLvlPage2.Padding = new System.Windows.Forms.Padding(3);
            this.PedLvlPage2.Size = new System.Drawing.Size(782, 326);
            this.PedLvlPage2.TabIndex = 1;
            this.PedLvlPage2.Text = "Severe Precautions";
            this.PedLvlPage2.UseVisualStyleBackColor = true;
            // 
            // PedPrecLvl2
            // 
            this.PedPrecLvl2.AllowUserToAddRows = false;
            this.PedPrecLvl2.AllowUserToDeleteRows = false;
            this.PedPrecLvl2.AutoGenerateColumns = false;
            this.PedPrecLvl2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.PedPrecLvl2.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.pediselectDataGridViewCheckBoxColumn,
            this.pedidescDataGridViewTextBoxColumn,
            this.pedilevelDataGridViewTextBoxColumn,
            this.pediminageDataGridViewTextBoxColumn,
            this.pedimaxageDataGridViewTextBoxColumn,
            this.pedicmntDataGridViewTextBoxColumn,
            this.pedicodeDataGridViewTextBoxColumn});
            this.PedPrecLvl2.DataMember = "PedDurLvl2Precautions";
            this.PedPrecLvl2.DataSource = this.pedDURModelBindingSource;
            this.PedPrecLvl2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.PedPrecLvl2.Location = new System.Drawing.Point(3, 3);
            this.PedPrecLvl2.Name = "PedPrecLvl2";
            this.PedPrecLvl2.RowHeadersVisible = false;
            this.PedPrecLvl2.Size = new System.Drawing.Size(776, 320);
            this.PedPrecLvl2.TabIndex = 0;
            // 
            // PedLvlPage3
            // 
            this.PedLvlPage3.Controls.Add(this.PedPrecLvl3);
            this.PedLvlPage3.Location = new System.Drawing.Point(4, 22);
            this.PedLvlPage3.Name = "PedLvlPage3";
            this.PedLvlPage3.Size = new System.Drawing.Size(782, 326);
            this.PedLvlPage3.TabIndex = 2;
            this.PedLvlPage3.Text = "Management or Monitoring Precautions";
            this.PedLvlPage3.UseVisualStyleBackColor = true;
            // 
            // PedPrecLvl3
            // 
            this.PedPrecLvl3.AllowUserToAddRows = false;
            this.PedPrecLvl3.AllowUserToDeleteRows = false;
            this.PedPrecLvl3.AutoGenerateColumns = false;
            this.PedPrecLvl3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.PedPrecLvl3.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.pediselectDataGridViewCheckBoxColumn1,
            this.pedidescDataGridViewTextBoxColumn1,
            this.pedilevelDataGridViewTextBoxColumn1,
            this.pediminageDataGridViewTextBoxColumn1,
            this.pedimaxageDataGridViewTextBoxColumn1,
            this.pedicmntDataGridViewTextBoxColumn1,
            this.pedicodeDataGridViewTextBoxColumn1});
            this.PedPrecLvl3.DataMember = "PedDurLvl3Precautions";
            this.PedPrecLvl3.DataSource = this.pedDURModelBindingSource;
            this.PedPrecLvl3.Dock = System.Windows.Forms.DockStyle.Fill;
            this.PedPrecLvl3.Location = new System.Drawing.Point(0, 0);
            this.PedPrecLvl3.Name = "PedPrecLvl3";
            this.PedPrecLvl3.RowHeadersVisible = false;
            this.PedPrecLvl3.Size = new System.Drawing.Size(782, 326);
            this.PedPrecLvl3.TabIndex = 0;
            // 
            // pediselectDataGridViewCheckBoxColumn2
            // 
            this.pediselectDataGridViewCheckBoxColumn2.DataPropertyName = "pedi_select";
            this.pediselectDataGridViewCheckBoxColumn2.HeaderText = "Suppress";
            this.pediselectDataGridViewCheckBoxColumn2.Name = "pediselectDataGridViewCheckBoxColumn2";
            // 
            // pedidescDataGridViewTextBoxColumn2
            // 
            this.pedidescDataGridViewTextBoxColumn2.DataPropertyName = "pedi_desc";
            this.pedidescDataGridViewTextBoxColumn2.HeaderText = "Description";
            this.pedidescDataGridViewTextBoxColumn2.Name = "pedidescDataGridViewTextBoxColumn2";
            this.pedidescDataGridViewTextBoxColumn2.ReadOnly = true;
            this.pedidescDataGridViewTextBoxColumn2.Width = 150;
            // 
            // pedilevelDataGridViewTextBoxColumn2
            // 
            this.pedilevelDataGridViewTextBoxColumn2.DataPropertyName = "pedi_level";
            this.pedilevelDataGridViewTextBoxColumn2.HeaderText = "pedi_level";
            this.pedilevelDataGridViewTextBoxColumn2.Name = "pedilevelDataGridViewTextBoxColumn2";
            this.pedilevelDataGridViewTextBoxColumn2.Visible = false;
            // 
            // pediminageDataGridViewTextBoxColumn2
            // 
            this.pediminageDataGridViewTextBoxColumn2.DataPropertyName = "pedi_minage";
            this.pediminageDataGridViewTextBoxColumn2.HeaderText = "Min Age";
            this.pediminageDataGridViewTextBoxColumn2.Name = "pediminageDataGridViewTextBoxColumn2";
            this.pediminageDataGridViewTextBoxColumn2.ReadOnly = true;
            this.pediminageDataGridViewTextBoxColumn2.Width = 75;
            // 
            // pedimaxageDataGridViewTextBoxColumn2
            // 
            this.pedimaxageDataGridViewTextBoxColumn2.DataPropertyName = "pedi_maxage";
            this.pedimaxageDataGridViewTextBoxColumn2.HeaderText = "Max Age";
            this.pedimaxageDataGridViewTextBoxColumn2.Name = "pedimaxageDataGridViewTextBoxColumn2";
            this.pedimaxageDataGridViewTextBoxColumn2.ReadOnly = true;
            this.pedimaxageDataGridViewTextBoxColumn2.Width = 75;
            // 
            // pedicmntDataGridViewTextBoxColumn2
            // 
            this.pedicmntDataGridViewTextBoxColumn2.DataPropertyName = "pedi_cmnt";
            this.pedicmntDataGridViewTextBoxColumn2.HeaderText = "Comment";
            this.pedicmntDataGridViewTextBoxColumn2.Name = "pedicmntDataGridViewTextBoxColumn2";
            this.pedicmntDataGridViewTextBoxColumn2.ReadOnly = true;
            this.pedicmntDataGridViewTextBoxColumn2.Width = 370;
            // 
            // pedicodeDataGridViewTextBoxColumn2
            // 
            this.pedicodeDataGridViewTextBoxColumn2.DataPropertyName = "pedi_code";
            this.pedicodeDataGridViewTextBoxColumn2.HeaderText = "pedi_code";
            this.pedicodeDataGridViewTextBoxColumn2.Name = "pedicodeDataGridViewTextBoxColumn2";
            this.pedicodeDataGridViewTextBoxColumn2.Visible = false;
            // 
            // pediselectDataGridViewCheckBoxColumn
            // 
            this.pediselectDataGridViewCheckBoxColumn.DataPropertyName = "pedi_select";
            this.pediselectDataGridViewCheckBoxColumn.HeaderText = "Suppress";
            this.pediselectDataGridViewCheckBoxColumn.Name = "pediselectDataGridViewCheckBoxColumn";
            // 
            // pedidescDataGridViewTextBoxColumn
            // 
            this.pedidescDataGridViewTextBoxColumn.DataPropertyName = "pedi_desc";
            this.pedidescDataGridViewTextBoxColumn.HeaderText = "Description";
            this.pedidescDataGridViewTextBoxColumn.Name = "pedidescDataGridViewTextBoxColumn";
            this.pedidescDataGridViewTextBoxColumn.ReadOnly = true;
            this.pedidescDataGridViewTextBoxColumn.Width = 150;
            // 
            // pedilevelDataGridViewTextBoxColumn
            // 
            this.pedilevelDataGridViewTextBoxColumn.DataPropertyName = "pedi_level";
            this.pedilevelDataGridViewTextBoxColumn.HeaderText = "pedi_level";
            this.pedilevelDataGridViewTextBoxColumn.Name = "pedilevelDataGridViewTextBoxColumn";
            this.pedilevelDataGridViewTextBoxColumn.Visible = false;
            // 
            // pediminageDataGridViewTextBoxColumn
            // 
            this.pediminageDataGridViewTextBoxColumn.DataPropertyName = "pedi_minage";
            this.pediminageDataGridViewTextBoxColumn.HeaderText = "Min Age";
            this.pediminageDataGridViewTextBoxColumn.Name = "pediminageDataGridViewTextBoxColumn";
            this.pediminageDataGridViewTextBoxColumn.ReadOnly = true;
            this.pediminageDataGridViewTextBoxColumn.Width = 75;
            // 
            // pedimaxageDataGridViewTextBoxColumn
            // 
            this.pedimaxageDataGridViewTextBoxColumn.DataPropertyName = "pedi_maxage";
            this.pedimaxageDataGridViewTextBoxColumn.HeaderText = "Max Age";
            this.pedimaxageDataGridViewTextBoxColumn.Name = "pedimaxageDataGridViewTextBoxColumn";
            this.pedimaxageDataGridViewTextBoxColumn.ReadOnly = true;
            this.pedimaxageDataGridViewTextBoxColumn.Width = 75;
            // 
            // pedicmntDataGridViewTextBoxColumn
            // 
            this.pedicmntDataGridViewTextBoxColumn.DataPropertyName = "pedi_cmnt";
            this.pedicmntDataGridViewTextBoxColumn.HeaderText = "Comment";
            this.pedicmntDataGridViewTextBoxColumn.Name = "pedicmntDataGridViewTextBoxColumn";
            this.pedicmntDataGridViewTextBoxColumn.ReadOnly = true;
            this.pedicmntDataGridViewTextBoxColumn.Width = 370;
            // 
            // pedicodeDataGridViewTextBoxColumn
            // 
            this.pedicodeDataGridViewTextBoxColumn.DataPropertyName = "pedi_code";
            this.pedicodeDataGridViewTextBoxColumn.HeaderText = "pedi_code";
            this.pedicodeDataGridViewTextBoxColumn.Name = "pedicodeDataGridViewTextBoxColumn";
            this.pedicodeDataGridViewTextBoxColumn.Visible = false;
            // 
            // pediselectDataGridViewCheckBoxColumn1
            // 
            this.pediselectDataGridViewCheckBoxColumn1.DataPropertyName = "pedi_select";
            this.pediselectDataGridViewCheckBoxColumn1.HeaderText = "Suppress";
            this.pediselectDataGridViewCheckBoxColumn1.Name = "pediselectDataGridViewCheckBoxColumn1";
            // 
            // pedidescDataGridViewTextBoxColumn1
            // 
            this.pedidescDataGridViewTextBoxColumn1.DataPropertyName = "pedi_desc";
            this.pedidescDataGridViewTextBoxColumn1.HeaderText = "Description";
            this.pedidescDataGridViewTextBoxColumn1.Name = "pedidescDataGridViewTextBoxColumn1";
            this.pedidescDataGridViewTextBoxColumn1.ReadOnly = true;
            this.pedidescDataGridViewTextBoxColumn1.Width = 150;
            // 
            // pedilevelDataGridViewTextBoxColumn1
            // 
            this.pedilevelDataGridViewTextBoxColumn1.DataPropertyName = "pedi_level";
            this.pedilevelDataGridViewTextBoxColumn1.HeaderText = "pedi_level";
            this.pedilevelDataGridViewTextBoxColumn1.Name = "pedilevelDataGridViewTextBoxColumn1";
            this.pedilevelDataGridViewTextBoxColumn1.Visible = false;
            // 
            // pediminageDataGridViewTextBoxColumn1
            // 
            this.pediminageDataGridViewTextBoxColumn1.DataPropertyName = "pedi_minage";
            this.pediminageDataGridViewTextBoxColumn1.HeaderText = "Min Age";
            this.pediminageDataGridViewTextBoxColumn1.Name = "pediminageDataGridViewTextBoxColumn1";
            this.pediminageDataGridViewTextBoxColumn1.ReadOnly = true;
            this.pediminageDataGridViewTextBoxColumn1.Width = 75;
            // 
            // pedimaxageDataGridViewTextBoxColumn1
            // 
            this.pedimaxageDataGridViewTextBoxColumn1.DataPropertyName = "pedi_maxage";
            this.pedimaxageDataGridViewTextBoxColumn1.HeaderText = "Max Age";
            this.pedimaxageDataGridViewTextBoxColumn1.Name = "pedimaxageDataGridViewTextBoxColumn1";
            this.pedimaxageDataGridViewTextBoxColumn1.ReadOnly = true;
            this.pedimaxageDataGridViewTextBoxColumn1.Width = 75;
            // 
            // pedicmntDataGridViewTextBoxColumn1
            // 
            this.pedicmntDataGridViewTextBoxColumn1.DataPropertyName = "pedi_cmnt";
            this.pedicmntDataGridViewTextBoxColumn1.HeaderText = "Comment";
            this.pedicmntDataGridViewTextBoxColumn1.Name = "pedicmntDataGridViewTextBoxColumn1";
            this.pedicmntDataGridViewTextBoxColumn1.ReadOnly = true;
            this.pedicmntDataGridViewTextBoxColumn1.Width = 370;
            // 
            // pedicodeDataGridViewTextBoxColumn1
            // 
            this.pedicodeDataGridViewTextBoxColumn1.DataPropertyName = "pedi_code";
            this.pedicodeDataGridViewTextBoxColumn1.HeaderText = "pedi_code";
            this.pedicodeDataGridViewTextBoxColumn1.Name = "pedicodeDataGridViewTextBoxColumn1";
            this.pedicodeDataGridViewTextBoxColumn1.Visible = false;
            // 
            // PedDURView
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tabControl1);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.panel2);
            this.Name = "PedDURView";
            this.Size = new System.Drawing.Size(790, 439);
            this.Load += new System.EventHandler(this.OnLoadControl);
            this.panel2.ResumeLayout(false);
            this.panel2.PerformLayout();
            this.panel1.ResumeLayout(false);
            this.tabControl1.ResumeLayout(false);
            this.PedLvlPage1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.PedPrecLvl1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pedDURModelBindingSource)).EndInit();
            this.PedLvlPage2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.PedPrecLvl2)).EndInit();
            this.PedLvlPage3.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.PedPrecLvl3)).EndInit();
            this.ResumeLayout(false);

        }
        #endregion

        private System.Windows.Forms.Panel panel2;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Button btnSave;
        private System.Windows.Forms.TabControl tabControl1;
        private System.Windows.Forms.TabPage PedLvlPage1;
        private System.Windows.Forms.TabPage PedLvlPage2;
        private System.Windows.Forms.TabPage PedLvlPage3;
        private System.Windows.Forms.DataGridView PedPrecLvl1;
        private System.Windows.Forms.BindingSource pedDURModelBindingSource;
        private System.Windows.Forms.DataGridView PedPrecLvl2;
        private System.Windows.Forms.DataGridView PedPrecLvl3;
        private System.Windows.Forms.DataGridViewCheckBoxColumn pediselectDataGridViewCheckBoxColumn2;
        private System.Windows.Forms.DataGridViewTextBoxColumn pedidescDataGridViewTextBoxColumn2;
        private System.Windows.Forms.DataGridViewTextBoxColumn pedilevelDataGridViewTextBoxColumn2;
        private System.Windows.Forms.DataGridViewTextBoxColumn pediminageDataGridViewTextBoxColumn2;
        private System.Windows.Forms.DataGridViewTextBoxColumn pedimaxageDataGridViewTextBoxColumn2;
        private System.Windows.Forms.DataGridViewTextBoxColumn pedicmntDataGridViewTextBoxColumn2;
        private System.Windows.Forms.DataGridViewTextBoxColumn pedicodeDataGridViewTextBoxColumn2;
        private System.Windows.Forms.DataGridViewCheckBoxColumn pediselectDataGridViewCheckBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn pedidescDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn pedilevelDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn pediminageDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn pedimaxageDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn pedicmntDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn pedicodeDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewCheckBoxColumn pediselectDataGridViewCheckBoxColumn1;
        private System.Windows.Forms.DataGridViewTextBoxColumn pedidescDataGridViewTextBoxColumn1;
        private System.Windows.Forms.DataGridViewTextBoxColumn pedilevelDataGridViewTextBoxColumn1;
        private System.Windows.Forms.DataGridViewTextBoxColumn pediminageDataGridViewTextBoxColumn1;
        private System.Windows.Forms.DataGridViewTextBoxColumn pedimaxageDataGridViewTextBoxColumn1;
        private System.Windows.Forms.DataGridViewTextBoxColumn pedicmntDataGridViewTextBoxColumn1;
        private System.Windows.Forms.DataGridViewTextBoxColumn pedicodeDataGridViewTextBoxColumn1;

    }
}
