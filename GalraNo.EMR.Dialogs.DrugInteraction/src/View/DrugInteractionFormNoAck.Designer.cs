namespace GalraNo.EMR.Dialogs.DrugInteraction.View
{
    partial class DrugInteractionFormNoAck
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            GalraNo.Controls.Grids.NG_OLDataGridViewData nG_OLDataGridViewData1 = new GalraNo.Controls.Grids.NG_OLDataGridViewData();
            GalraNo.Controls.Grids.NG_OLDataGridViewData nG_OLDataGridViewData2 = new GalraNo.Controls.Grids.NG_OLDataGridViewData();
            this.panel2 = new System.Windows.Forms.Panel();
            this.splitter1 = new System.Windows.Forms.Splitter();
            this.panel1 = new System.Windows.Forms.Panel();
            this.tlpButtons = new System.Windows.Forms.TableLayoutPanel();
            this._doneButton = new System.Windows.Forms.Button();
            this.btnAlertProviders = new System.Windows.Forms.Button();
            this.txtAlert = new System.Windows.Forms.TextBox();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.label1 = new System.Windows.Forms.Label();
            this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
            this.nG_OLDataGridView = new GalraNo.Controls.Grids.NG_OLDataGridView();
            this.lblScrollingAlert = new System.Windows.Forms.Label();
            this.pbWarning = new System.Windows.Forms.PictureBox();
            this.panel2.SuspendLayout();
            this.panel1.SuspendLayout();
            this.tlpButtons.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pbWarning)).BeginInit();
            this.SuspendLayout();
            // 
            // panel2
            // 
            this.panel2.BackColor = System.Drawing.Color.Transparent;
            this.panel2.Controls.Add(this.pbWarning);
            this.panel2.Controls.Add(this.lblScrollingAlert);
            this.panel2.Controls.Add(this.splitter1);
            this.panel2.Controls.Add(this.panel1);
            this.panel2.Controls.Add(this.nG_OLDataGridView);
            this.panel2.Controls.Add(this.label1);
            this.panel2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel2.Location = new System.Drawing.Point(0, 0);
            this.panel2.Margin = new System.Windows.Forms.Padding(2);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(652, 441);
            this.panel2.TabIndex = 8;
            // 
            // splitter1
            // 
            this.splitter1.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.splitter1.Location = new System.Drawing.Point(0, 241);
            this.splitter1.Margin = new System.Windows.Forms.Padding(2);
            this.splitter1.MinExtra = 150;
            this.splitter1.MinSize = 122;
            this.splitter1.Name = "splitter1";
            this.splitter1.Size = new System.Drawing.Size(652, 3);
            this.splitter1.TabIndex = 9;
            this.splitter1.TabStop = false;
            // 
            // panel1
            // 
            this.panel1.BackColor = System.Drawing.Color.Transparent;
            this.panel1.Controls.Add(this.tlpButtons);
            this.panel1.Controls.Add(this.txtAlert);
            this.panel1.Controls.Add(this.groupBox1);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panel1.Location = new System.Drawing.Point(0, 244);
            this.panel1.Margin = new System.Windows.Forms.Padding(2);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(652, 197);
            this.panel1.TabIndex = 7;
            // 
            // tlpButtons
            // 
            this.tlpButtons.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.tlpButtons.ColumnCount = 3;
            this.tlpButtons.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpButtons.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpButtons.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpButtons.Controls.Add(this._doneButton, 1, 0);
            this.tlpButtons.Controls.Add(this.btnAlertProviders, 1, 0);
            this.tlpButtons.Location = new System.Drawing.Point(0, 166);
            this.tlpButtons.Name = "tlpButtons";
            this.tlpButtons.RowCount = 1;
            this.tlpButtons.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpButtons.Size = new System.Drawing.Size(652, 28);
            this.tlpButtons.TabIndex = 15;
            // 
            // _doneButton
            // 
            this._doneButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this._doneButton.DialogResult = System.Windows.Forms.DialogResult.OK;
            this._doneButton.Enabled = false;
            this._doneButton.Location = new System.Drawing.Point(557, 3);
            this._doneButton.Margin = new System.Windows.Forms.Padding(2);
            this._doneButton.Name = "_doneButton";
            this._doneButton.Size = new System.Drawing.Size(93, 23);
            this._doneButton.TabIndex = 9;
            this._doneButton.Text = "Acknowledge";
            this._doneButton.UseVisualStyleBackColor = true;
            this._doneButton.Click += new System.EventHandler(this._doneButton_Click);
            // 
            // btnAlertProviders
            // 
            this.btnAlertProviders.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnAlertProviders.Location = new System.Drawing.Point(460, 3);
            this.btnAlertProviders.Name = "btnAlertProviders";
            this.btnAlertProviders.Size = new System.Drawing.Size(92, 22);
            this.btnAlertProviders.TabIndex = 14;
            this.btnAlertProviders.Text = "Alert Provider(s)";
            this.toolTip1.SetToolTip(this.btnAlertProviders, "Send an alert containing this interaction information to another provider.");
            this.btnAlertProviders.UseVisualStyleBackColor = true;
            this.btnAlertProviders.Visible = false;
            this.btnAlertProviders.Click += new System.EventHandler(this.btnAlertProviders_Click);
            // 
            // txtAlert
            // 
            this.txtAlert.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.txtAlert.Location = new System.Drawing.Point(9, 7);
            this.txtAlert.Margin = new System.Windows.Forms.Padding(2);
            this.txtAlert.Multiline = true;
            this.txtAlert.Name = "txtAlert";
            this.txtAlert.ReadOnly = true;
            this.txtAlert.Size = new System.Drawing.Size(632, 149);
            this.txtAlert.TabIndex = 13;
            // 
            // groupBox1
            // 
            this.groupBox1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.groupBox1.Location = new System.Drawing.Point(-1, 162);
            this.groupBox1.Margin = new System.Windows.Forms.Padding(2);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Padding = new System.Windows.Forms.Padding(2);
            this.groupBox1.Size = new System.Drawing.Size(667, 2);
            this.groupBox1.TabIndex = 8;
            this.groupBox1.TabStop = false;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(9, 7);
            this.label1.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(258, 13);
            this.label1.TabIndex = 1;
            this.label1.Text = "Please acknowledge the following drug interaction(s).";
            // 
            // nG_OLDataGridView
            // 
            this.nG_OLDataGridView.AlternatingRowColor = System.Drawing.SystemColors.Window;
            ((System.Windows.Forms.Control)this.nG_OLDataGridView).Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            ((System.Windows.Forms.Control)this.nG_OLDataGridView).BackColor = System.Drawing.SystemColors.Window;
            ((System.Windows.Forms.UserControl)this.nG_OLDataGridView).BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            nG_OLDataGridViewData1.AdditionalColumns = null;
            nG_OLDataGridViewData1.DateTime = new System.DateTime(2007, 2, 15, 0, 0, 0, 0);
            nG_OLDataGridViewData1.DefaultCellStyle = null;
            nG_OLDataGridViewData1.Description = "Penicillins";
            nG_OLDataGridViewData1.Description2 = "The patient has a recorded allergy to PENICILLINS.";
            nG_OLDataGridViewData1.Description3 = "";
            nG_OLDataGridViewData1.EditControl = null;
            nG_OLDataGridViewData1.EditControlHeight = 0;
            nG_OLDataGridViewData1.EntityName = "";
            nG_OLDataGridViewData1.Image = null;
            nG_OLDataGridViewData1.ImageSortOrder = 0;
            nG_OLDataGridViewData1.ImageText = "";
            nG_OLDataGridViewData1.ImageTextColor = System.Drawing.Color.Black;
            nG_OLDataGridViewData1.ImageTextSize = 9F;
            nG_OLDataGridViewData1.Tag = null;
            nG_OLDataGridViewData1.Title = "Allergy Interaction";
            nG_OLDataGridViewData2.AdditionalColumns = null;
            nG_OLDataGridViewData2.DateTime = new System.DateTime(2007, 2, 15, 0, 0, 0, 0);
            nG_OLDataGridViewData2.DefaultCellStyle = null;
            nG_OLDataGridViewData2.Description = "Carbapenem";
            nG_OLDataGridViewData2.Description2 = "The interaction is Cross Sensitivity. Action to reduce the effect of this interaction may be required.";
            nG_OLDataGridViewData2.Description3 = "";
            nG_OLDataGridViewData2.EditControl = null;
            nG_OLDataGridViewData2.EditControlHeight = 0;
            nG_OLDataGridViewData2.EntityName = "";
            nG_OLDataGridViewData2.Image = null;
            nG_OLDataGridViewData2.ImageSortOrder = 0;
            nG_OLDataGridViewData2.ImageText = "";
            nG_OLDataGridViewData2.ImageTextColor = System.Drawing.Color.Black;
            nG_OLDataGridViewData2.ImageTextSize = 9F;
            nG_OLDataGridViewData2.Tag = null;
            nG_OLDataGridViewData2.Title = "Drug Interaction";
            this.nG_OLDataGridView.Data = new GalraNo.Controls.Grids.NG_OLDataGridViewData[] {
        nG_OLDataGridViewData1,
        nG_OLDataGridViewData2};
            this.nG_OLDataGridView.DateColumnHeaderText = "DateTime";
            this.nG_OLDataGridView.DateColumnVisible = false;
            this.nG_OLDataGridView.DisplayAlternatingRowColors = true;
            ((System.Windows.Forms.Control)this.nG_OLDataGridView).Font = new System.Drawing.Font("Segoe UI", 9F);
            ((System.Windows.Forms.Control)this.nG_OLDataGridView).Location = new System.Drawing.Point(9, 24);
            ((System.Windows.Forms.Control)this.nG_OLDataGridView).Margin = new System.Windows.Forms.Padding(2);
            this.nG_OLDataGridView.MultiLineFontColor = System.Drawing.Color.Black;
            ((System.Windows.Forms.Control)this.nG_OLDataGridView).Name = "nG_OLDataGridView";
            this.nG_OLDataGridView.PointerIcon = null;
            ((System.Windows.Forms.Control)this.nG_OLDataGridView).Size = new System.Drawing.Size(633, 206);
            ((System.Windows.Forms.Control)this.nG_OLDataGridView).TabIndex = 0;
            this.nG_OLDataGridView.TextLinesInRow = 3;
            this.nG_OLDataGridView.TitleColumnHeaderText = "Description";
            this.nG_OLDataGridView.SelectedItemChangedEvent += new GalraNo.Controls.Grids.NG_OLDataGridView.SelectedItemChangedEventHandler(this.nG_OLDataGridView_SelectedItemChangedEvent);
            // 
            // lblScrollingAlert
            // 
            this.lblScrollingAlert.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lblScrollingAlert.AutoSize = true;
            this.lblScrollingAlert.Location = new System.Drawing.Point(314, 7);
            this.lblScrollingAlert.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lblScrollingAlert.Name = "lblScrollingAlert";
            this.lblScrollingAlert.Size = new System.Drawing.Size(325, 13);
            this.lblScrollingAlert.TabIndex = 10;
            this.lblScrollingAlert.Text = "Please scroll through and review all the following drug interaction(s).";
            // 
            // pbWarning
            // 
            this.pbWarning.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.pbWarning.Image = GalraNo.EMR.Dialogs.DrugInteraction.Properties.Resources.Warning;
            this.pbWarning.Location = new System.Drawing.Point(297, 5);
            this.pbWarning.Name = "pbWarning";
            this.pbWarning.Size = new System.Drawing.Size(16, 16);
            this.pbWarning.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pbWarning.TabIndex = 11;
            this.pbWarning.TabStop = false;
            // 
            // DrugInteractionFormNoAck
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(652, 441);
            this.Controls.Add(this.panel2);
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(668, 479);
            this.Name = "DrugInteractionFormNoAck";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Drug Interaction";
            this.Load += new System.EventHandler(this.DrugInteractionForm_Load);
            this.Paint += new System.Windows.Forms.PaintEventHandler(this.DrugInteractionFormNoAck_Paint);
            this.panel2.ResumeLayout(false);
            this.panel2.PerformLayout();
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.tlpButtons.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pbWarning)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.Panel panel2;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.TextBox txtAlert;
        private System.Windows.Forms.Button _doneButton;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.Splitter splitter1;
        private System.Windows.Forms.Button btnAlertProviders;
        private System.Windows.Forms.TableLayoutPanel tlpButtons;
        private System.Windows.Forms.ToolTip toolTip1;
        private GalraNo.Controls.Grids.NG_OLDataGridView nG_OLDataGridView;
        private System.Windows.Forms.Label lblScrollingAlert;
        private System.Windows.Forms.PictureBox pbWarning;
    }
}
