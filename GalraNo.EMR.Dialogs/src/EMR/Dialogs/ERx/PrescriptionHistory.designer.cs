namespace GalraNo.EMR.Dialogs.ERx
{
    using System;
    using System.Drawing;
    using System.Drawing.Drawing2D;
    using System.Text;
    using System.Windows.Forms;

    using GalraNo.Controls;
    using GalraNo.Controls.Drawing;
    using GalraNo.Controls.Grids;
    using GalraNo.Erx;

    partial class PrescriptionHistory
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        protected override void OnResize(EventArgs e)
        {
            try
            {
                base.OnResize(e);
                this.Invalidate();
            }
            catch (Exception)
            {
            }
        }

        protected override void OnPaintBackground(PaintEventArgs e)
        {
            try
            {
                LinearGradientBrush lgbrsh = new LinearGradientBrush(ClientRectangle, m_BackgroundColor, m_ForegroundColor, LinearGradientMode.Vertical);
                e.Graphics.FillRectangle(lgbrsh, ClientRectangle);
                lgbrsh.Dispose();
            }
            catch (Exception)
            {
            }
        }

        private void lblWarning_Paint(object sender, PaintEventArgs e)
        {
            e.Graphics.DrawIcon(new System.Drawing.Icon(SystemIcons.Warning, 40, 40), nG_OLDataGridView.Location.X, lblWarning.Location.Y);
        }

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

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PrescriptionHistory));
            GalraNo.Controls.Grids.NG_OLDataGridViewData nG_OLDataGridViewData = new GalraNo.Controls.Grids.NG_OLDataGridViewData();
            this.panel2 = new System.Windows.Forms.Panel();
            this.cmdDUR = new System.Windows.Forms.Button();
            this.label2 = new System.Windows.Forms.Label();
            this.cboEligibilityList = new System.Windows.Forms.ComboBox();
            this.lblWarning = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.btnPrevious = new System.Windows.Forms.Button();
            this.WaitMessageLabel = new GalraNo.Controls.GradientLabel();
            this.btnNext = new System.Windows.Forms.Button();
            this._doneButton = new System.Windows.Forms.Button();
            this.nG_OLDataGridView = new GalraNo.Controls.Grids.NG_OLDataGridView();
            this.btnRecon = new System.Windows.Forms.Button();
            this.panel2.SuspendLayout();
            this.SuspendLayout();
            // 
            // panel2
            // 
            this.panel2.BackColor = System.Drawing.Color.Transparent;
            this.panel2.Controls.Add(this.btnRecon);
            this.panel2.Controls.Add(this.cmdDUR);
            this.panel2.Controls.Add(this.label2);
            this.panel2.Controls.Add(this.cboEligibilityList);
            this.panel2.Controls.Add(this.lblWarning);
            this.panel2.Controls.Add(this.label1);
            this.panel2.Controls.Add(this.btnPrevious);
            this.panel2.Controls.Add(this.WaitMessageLabel);
            this.panel2.Controls.Add(this.btnNext);
            this.panel2.Controls.Add(this._doneButton);
            this.panel2.Controls.Add(this.nG_OLDataGridView);
            this.panel2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel2.Location = new System.Drawing.Point(0, 0);
            this.panel2.Margin = new System.Windows.Forms.Padding(2);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(683, 545);
            this.panel2.TabIndex = 7;
            // 
            // cmdDUR
            // 
            this.cmdDUR.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.cmdDUR.Enabled = false;
            this.cmdDUR.Location = new System.Drawing.Point(388, 518);
            this.cmdDUR.Margin = new System.Windows.Forms.Padding(2);
            this.cmdDUR.Name = "cmdDUR";
            this.cmdDUR.Size = new System.Drawing.Size(78, 23);
            this.cmdDUR.TabIndex = 19;
            this.cmdDUR.Text = "Interactions";
            this.cmdDUR.UseVisualStyleBackColor = true;
            this.cmdDUR.Click += new System.EventHandler(this.cmdDUR_Click);
            // 
            // label2
            // 
            this.label2.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.label2.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label2.Location = new System.Drawing.Point(6, 462);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(665, 56);
            this.label2.TabIndex = 18;
            this.label2.Text = resources.GetString("label2.Text");
            // 
            // cboEligibilityList
            // 
            this.cboEligibilityList.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.cboEligibilityList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboEligibilityList.Enabled = false;
            this.cboEligibilityList.FormattingEnabled = true;
            this.cboEligibilityList.Location = new System.Drawing.Point(474, 14);
            this.cboEligibilityList.Name = "cboEligibilityList";
            this.cboEligibilityList.Size = new System.Drawing.Size(199, 21);
            this.cboEligibilityList.TabIndex = 17;
            this.cboEligibilityList.SelectedIndexChanged += new System.EventHandler(this.cboEligibilityList_SelectedIndexChanged);
            // 
            // lblWarning
            // 
            this.lblWarning.AutoSize = true;
            this.lblWarning.Location = new System.Drawing.Point(385, 8);
            this.lblWarning.Name = "lblWarning";
            this.lblWarning.Size = new System.Drawing.Size(10, 13);
            this.lblWarning.TabIndex = 16;
            this.lblWarning.Text = " ";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label1.Location = new System.Drawing.Point(43, 15);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(340, 20);
            this.label1.TabIndex = 15;
            this.label1.Text = "Medication history provided may be incomplete.";
            // 
            // btnPrevious
            // 
            this.btnPrevious.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnPrevious.Enabled = false;
            this.btnPrevious.Location = new System.Drawing.Point(470, 518);
            this.btnPrevious.Margin = new System.Windows.Forms.Padding(2);
            this.btnPrevious.Name = "btnPrevious";
            this.btnPrevious.Size = new System.Drawing.Size(65, 23);
            this.btnPrevious.TabIndex = 14;
            this.btnPrevious.Text = "Previous";
            this.btnPrevious.UseVisualStyleBackColor = true;
            this.btnPrevious.Click += new System.EventHandler(this.btnPrevious_Click);
            // 
            // WaitMessageLabel
            // 
            this.WaitMessageLabel.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.WaitMessageLabel.ColorBegin = System.Drawing.Color.White;
            this.WaitMessageLabel.ColorEnd = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(211)))), ((int)(((byte)(243)))));
            this.WaitMessageLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 19.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.WaitMessageLabel.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
            this.WaitMessageLabel.Location = new System.Drawing.Point(10, 162);
            this.WaitMessageLabel.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.WaitMessageLabel.MatchParentSize = false;
            this.WaitMessageLabel.Name = "WaitMessageLabel";
            this.WaitMessageLabel.NGBorderBeginColor = System.Drawing.Color.Black;
            this.WaitMessageLabel.NGBorderWidth = 1;
            this.WaitMessageLabel.RoundedEdgeRadius = 0;
            this.WaitMessageLabel.Size = new System.Drawing.Size(662, 136);
            this.WaitMessageLabel.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.WaitMessageLabel.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.WaitMessageLabel.SpectrumCentering = GalraNo.Controls.Drawing.SpectrumTypes.Relative;
            this.WaitMessageLabel.TabIndex = 13;
            this.WaitMessageLabel.Text = "Retrieving Data from Third Parties...";
            this.WaitMessageLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.WaitMessageLabel.WordWrap = true;
            // 
            // btnNext
            // 
            this.btnNext.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnNext.Enabled = false;
            this.btnNext.Location = new System.Drawing.Point(539, 518);
            this.btnNext.Margin = new System.Windows.Forms.Padding(2);
            this.btnNext.Name = "btnNext";
            this.btnNext.Size = new System.Drawing.Size(65, 23);
            this.btnNext.TabIndex = 12;
            this.btnNext.Text = "Next";
            this.btnNext.UseVisualStyleBackColor = true;
            this.btnNext.Click += new System.EventHandler(this.btnNext_Click);
            // 
            // _doneButton
            // 
            this._doneButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this._doneButton.DialogResult = System.Windows.Forms.DialogResult.OK;
            this._doneButton.Location = new System.Drawing.Point(608, 518);
            this._doneButton.Margin = new System.Windows.Forms.Padding(2);
            this._doneButton.Name = "_doneButton";
            this._doneButton.Size = new System.Drawing.Size(65, 23);
            this._doneButton.TabIndex = 10;
            this._doneButton.Text = "Close";
            this._doneButton.UseVisualStyleBackColor = true;
            this._doneButton.Click += new System.EventHandler(this._doneButton_Click);
            // 
            // nG_OLDataGridView
            // 
            this.nG_OLDataGridView.AlternatingRowColor = System.Drawing.SystemColors.Window;
            this.nG_OLDataGridView.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.nG_OLDataGridView.BackColor = System.Drawing.SystemColors.Window;
            this.nG_OLDataGridView.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            nG_OLDataGridViewData.AdditionalColumns = null;
            nG_OLDataGridViewData.DateTime = new System.DateTime(2007, 2, 15, 0, 0, 0, 0);
            nG_OLDataGridViewData.DefaultCellStyle = null;
            nG_OLDataGridViewData.Description = "1/1/2006 - 12/31/2006";
            nG_OLDataGridViewData.Description2 = "Take 60MG every 6 hours.";
            nG_OLDataGridViewData.Description3 = "";
            nG_OLDataGridViewData.EditControl = null;
            nG_OLDataGridViewData.EditControlHeight = 0;
            nG_OLDataGridViewData.Image = null;
            nG_OLDataGridViewData.ImageSortOrder = 0;
            nG_OLDataGridViewData.ImageText = "";
            nG_OLDataGridViewData.ImageTextColor = System.Drawing.Color.Black;
            nG_OLDataGridViewData.ImageTextSize = 9F;
            nG_OLDataGridViewData.Tag = null;
            nG_OLDataGridViewData.Title = "Penicillins";
            this.nG_OLDataGridView.Data = new GalraNo.Controls.Grids.NG_OLDataGridViewData[] {
        nG_OLDataGridViewData};
            this.nG_OLDataGridView.DateColumnHeaderText = "DateTime";
            this.nG_OLDataGridView.DateColumnVisible = false;
            this.nG_OLDataGridView.DisplayAlternatingRowColors = true;
            this.nG_OLDataGridView.Font = new System.Drawing.Font("Segoe UI", 9F);
            this.nG_OLDataGridView.Location = new System.Drawing.Point(9, 46);
            this.nG_OLDataGridView.Margin = new System.Windows.Forms.Padding(2);
            this.nG_OLDataGridView.MultiLineFontColor = System.Drawing.Color.DarkGray;
            this.nG_OLDataGridView.Name = "nG_OLDataGridView";
            this.nG_OLDataGridView.PointerIcon = null;
            this.nG_OLDataGridView.Size = new System.Drawing.Size(664, 414);
            this.nG_OLDataGridView.TabIndex = 0;
            this.nG_OLDataGridView.TextLinesInRow = 3;
            this.nG_OLDataGridView.TitleColumnHeaderText = "";
            // 
            // btnRecon
            // 
            this.btnRecon.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnRecon.Enabled = false;
            this.btnRecon.Location = new System.Drawing.Point(299, 518);
            this.btnRecon.Margin = new System.Windows.Forms.Padding(2);
            this.btnRecon.Name = "btnRecon";
            this.btnRecon.Size = new System.Drawing.Size(85, 23);
            this.btnRecon.TabIndex = 20;
            this.btnRecon.Text = "Reconciliation";
            this.btnRecon.UseVisualStyleBackColor = true;
            this.btnRecon.Click += new System.EventHandler(this.btnRecon_Click);
            // 
            // PrescriptionHistory
            // 
            this.AcceptButton = this._doneButton;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this._doneButton;
            this.ClientSize = new System.Drawing.Size(683, 545);
            this.Controls.Add(this.panel2);
            this.Margin = new System.Windows.Forms.Padding(2);
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(400, 299);
            this.Name = "PrescriptionHistory";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Prescription History : Medication history provided may be incomplete.";
            this.Load += new System.EventHandler(this.PrescriptionHistory_Load);
            this.Paint += new System.Windows.Forms.PaintEventHandler(this.lblWarning_Paint);
            this.panel2.ResumeLayout(false);
            this.panel2.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.Panel panel2;
        private GalraNo.Controls.Grids.NG_OLDataGridView nG_OLDataGridView;
        private System.Windows.Forms.Button _doneButton;
        private System.Windows.Forms.Button btnNext;
        private GalraNo.Controls.GradientLabel WaitMessageLabel;
        private System.Windows.Forms.Button btnPrevious;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label lblWarning;
        private System.Windows.Forms.ComboBox cboEligibilityList;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Button cmdDUR;
        private System.Windows.Forms.Button btnRecon;
    }
}
