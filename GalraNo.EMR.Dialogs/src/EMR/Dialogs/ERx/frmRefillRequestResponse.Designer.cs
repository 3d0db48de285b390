namespace GalraNo.EMR.Dialogs.ERx
{
    partial class frmRefillRequestResponse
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
            this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
            this.gradientPanel1 = new GalraNo.Controls.GradientPanel();
            this.lblRefills = new System.Windows.Forms.Label();
            this.mskFillTotal = new System.Windows.Forms.MaskedTextBox();
            this.lbTotalFills = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.mskRefillAmount = new System.Windows.Forms.MaskedTextBox();
            this.lbGrantDeny = new System.Windows.Forms.Label();
            this.cmbDenialReason = new System.Windows.Forms.ComboBox();
            this.tbComments = new System.Windows.Forms.TextBox();
            this.lbRequestData = new System.Windows.Forms.Label();
            this.lbRequest = new System.Windows.Forms.Label();
            this.btnOK = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.gradientPanel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // gradientPanel1
            // 
            this.gradientPanel1.ColorBegin = System.Drawing.Color.White;
            this.gradientPanel1.ColorEnd = System.Drawing.Color.LightSteelBlue;
            this.gradientPanel1.Controls.Add(this.lblRefills);
            this.gradientPanel1.Controls.Add(this.mskFillTotal);
            this.gradientPanel1.Controls.Add(this.lbTotalFills);
            this.gradientPanel1.Controls.Add(this.label2);
            this.gradientPanel1.Controls.Add(this.mskRefillAmount);
            this.gradientPanel1.Controls.Add(this.lbGrantDeny);
            this.gradientPanel1.Controls.Add(this.cmbDenialReason);
            this.gradientPanel1.Controls.Add(this.tbComments);
            this.gradientPanel1.Controls.Add(this.lbRequestData);
            this.gradientPanel1.Controls.Add(this.lbRequest);
            this.gradientPanel1.Controls.Add(this.btnOK);
            this.gradientPanel1.Controls.Add(this.btnCancel);
            this.gradientPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.gradientPanel1.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.BackwardDiagonal;
            this.gradientPanel1.Location = new System.Drawing.Point(0, 0);
            this.gradientPanel1.MatchParentSize = false;
            this.gradientPanel1.Name = "gradientPanel1";
            this.gradientPanel1.NGBorderBeginColor = System.Drawing.Color.Black;
            this.gradientPanel1.NGBorderWidth = 1;
            this.gradientPanel1.RoundedEdgeRadius = 0;
            this.gradientPanel1.Size = new System.Drawing.Size(461, 235);
            this.gradientPanel1.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientPanel1.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientPanel1.TabIndex = 1;
            // 
            // lblRefills
            // 
            this.lblRefills.AutoSize = true;
            this.lblRefills.Location = new System.Drawing.Point(91, 90);
            this.lblRefills.Name = "lblRefills";
            this.lblRefills.Size = new System.Drawing.Size(36, 13);
            this.lblRefills.TabIndex = 20;
            this.lblRefills.Text = "refill(s)";
            this.lblRefills.Visible = false;
            // 
            // mskFillTotal
            // 
            this.mskFillTotal.Font = new System.Drawing.Font("Tahoma", 10F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.mskFillTotal.Location = new System.Drawing.Point(242, 85);
            this.mskFillTotal.Mask = "000";
            this.mskFillTotal.Name = "mskFillTotal";
            this.mskFillTotal.ReadOnly = true;
            this.mskFillTotal.Size = new System.Drawing.Size(26, 24);
            this.mskFillTotal.TabIndex = 19;
            // 
            // lbTotalFills
            // 
            this.lbTotalFills.AutoSize = true;
            this.lbTotalFills.Location = new System.Drawing.Point(188, 90);
            this.lbTotalFills.Name = "lbTotalFills";
            this.lbTotalFills.Size = new System.Drawing.Size(54, 13);
            this.lbTotalFills.TabIndex = 18;
            this.lbTotalFills.Text = "Total Fills:";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(12, 116);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(99, 13);
            this.label2.TabIndex = 17;
            this.label2.Text = "Note To Pharmacy:";
            // 
            // mskRefillAmount
            // 
            this.mskRefillAmount.Font = new System.Drawing.Font("Tahoma", 10F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.mskRefillAmount.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(46)))), ((int)(((byte)(35)))), ((int)(((byte)(182)))));
            this.mskRefillAmount.Location = new System.Drawing.Point(63, 85);
            this.mskRefillAmount.Mask = "00";
            this.mskRefillAmount.Name = "mskRefillAmount";
            this.mskRefillAmount.Size = new System.Drawing.Size(26, 24);
            this.mskRefillAmount.TabIndex = 16;
            this.mskRefillAmount.Visible = false;
            this.mskRefillAmount.TextChanged += new System.EventHandler(this.mskRefillAmount_TextChanged);
            // 
            // lbGrantDeny
            // 
            this.lbGrantDeny.AutoSize = true;
            this.lbGrantDeny.Location = new System.Drawing.Point(12, 90);
            this.lbGrantDeny.Name = "lbGrantDeny";
            this.lbGrantDeny.Size = new System.Drawing.Size(53, 13);
            this.lbGrantDeny.TabIndex = 15;
            this.lbGrantDeny.Text = "1 Fill with:";
            this.lbGrantDeny.Visible = false;
            // 
            // cmbDenialReason
            // 
            this.cmbDenialReason.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbDenialReason.FormattingEnabled = true;
            this.cmbDenialReason.Location = new System.Drawing.Point(114, 87);
            this.cmbDenialReason.Name = "cmbDenialReason";
            this.cmbDenialReason.Size = new System.Drawing.Size(337, 21);
            this.cmbDenialReason.TabIndex = 13;
            this.cmbDenialReason.Visible = false;
            // 
            // tbComments
            // 
            this.tbComments.Font = new System.Drawing.Font("Tahoma", 10F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.tbComments.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(46)))), ((int)(((byte)(35)))), ((int)(((byte)(182)))));
            this.tbComments.Location = new System.Drawing.Point(63, 134);
            this.tbComments.MaxLength = 70;
            this.tbComments.Multiline = true;
            this.tbComments.Name = "tbComments";
            this.tbComments.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.tbComments.Size = new System.Drawing.Size(388, 60);
            this.tbComments.TabIndex = 14;
            this.tbComments.Visible = false;
            // 
            // lbRequestData
            // 
            this.lbRequestData.BackColor = System.Drawing.Color.Transparent;
            this.lbRequestData.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.lbRequestData.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lbRequestData.Location = new System.Drawing.Point(63, 14);
            this.lbRequestData.Name = "lbRequestData";
            this.lbRequestData.Size = new System.Drawing.Size(388, 60);
            this.lbRequestData.TabIndex = 12;
            this.lbRequestData.Text = "label3";
            // 
            // lbRequest
            // 
            this.lbRequest.AutoSize = true;
            this.lbRequest.BackColor = System.Drawing.Color.Transparent;
            this.lbRequest.Location = new System.Drawing.Point(12, 13);
            this.lbRequest.Name = "lbRequest";
            this.lbRequest.Size = new System.Drawing.Size(50, 13);
            this.lbRequest.TabIndex = 5;
            this.lbRequest.Text = "Request:";
            // 
            // btnOK
            // 
            this.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnOK.Location = new System.Drawing.Point(287, 200);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(79, 23);
            this.btnOK.TabIndex = 4;
            this.btnOK.Text = "OK";
            this.btnOK.UseVisualStyleBackColor = true;
            this.btnOK.Visible = false;
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(372, 200);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(79, 23);
            this.btnCancel.TabIndex = 3;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            // 
            // frmRefillRequestResponse
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(461, 235);
            this.Controls.Add(this.gradientPanel1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmRefillRequestResponse";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "frmRefillRequestResponse";
            this.Load += new System.EventHandler(this.RequestOther_Load);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmRefillRequestResponse_FormClosing);
            this.gradientPanel1.ResumeLayout(false);
            this.gradientPanel1.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.Label lbRequest;
        private System.Windows.Forms.Button btnOK;
        private System.Windows.Forms.Button btnCancel;
        private GalraNo.Controls.GradientPanel gradientPanel1;
        private System.Windows.Forms.Label lbRequestData;
        private System.Windows.Forms.ToolTip toolTip1;
        private System.Windows.Forms.Label lblRefills;
        private System.Windows.Forms.MaskedTextBox mskFillTotal;
        private System.Windows.Forms.Label lbTotalFills;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.MaskedTextBox mskRefillAmount;
        private System.Windows.Forms.Label lbGrantDeny;
        private System.Windows.Forms.ComboBox cmbDenialReason;
        private System.Windows.Forms.TextBox tbComments;

    }
}
