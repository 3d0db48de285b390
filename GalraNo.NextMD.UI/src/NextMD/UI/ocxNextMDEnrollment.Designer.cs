using Common = GalraNo.Core.Common.Common;
using GalraNo.NextMD.Practice;
using GalraNo.NextMD.Guardian;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.NextMD.UI
{
	partial class ocxNextMDEnrollment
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
			this.m_lblTokenCaption = new System.Windows.Forms.Label();
			this.m_lblNextMDStatus = new System.Windows.Forms.Label();
			this.m_lblNextMDStatusCaption = new System.Windows.Forms.Label();
			this.m_lblAddress = new System.Windows.Forms.Label();
			this.m_lblAddressCaption = new System.Windows.Forms.Label();
			this.m_lblDateOfBirth = new System.Windows.Forms.Label();
			this.m_lblName = new System.Windows.Forms.Label();
			this.m_lblNameCaption = new System.Windows.Forms.Label();
			this.m_txtEmail = new System.Windows.Forms.TextBox();
			this.lblEmail = new System.Windows.Forms.Label();
			this.lblDateOfBirthCaption = new System.Windows.Forms.Label();
			this.m_btnNewToken = new System.Windows.Forms.Button();
			this.m_lblToken = new System.Windows.Forms.TextBox();
			this.lblName = new System.Windows.Forms.Label();
			this.lblNameCapt = new System.Windows.Forms.Label();
			this.m_lblWarning = new System.Windows.Forms.Label();
			this.m_PicBxWarning = new System.Windows.Forms.PictureBox();
			((System.ComponentModel.ISupportInitialize)(this.m_PicBxWarning)).BeginInit();
			this.SuspendLayout();
			// 
			// m_lblTokenCaption
			// 
			this.m_lblTokenCaption.AutoSize = true;
			this.m_lblTokenCaption.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.m_lblTokenCaption.Location = new System.Drawing.Point(-3, 160);
			this.m_lblTokenCaption.Name = "m_lblTokenCaption";
			this.m_lblTokenCaption.Size = new System.Drawing.Size(89, 13);
			this.m_lblTokenCaption.TabIndex = 122;
			this.m_lblTokenCaption.Text = "Enrollment token:";
			// 
			// m_lblNextMDStatus
			// 
			this.m_lblNextMDStatus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.m_lblNextMDStatus.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.m_lblNextMDStatus.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.m_lblNextMDStatus.Location = new System.Drawing.Point(1, 256);
			this.m_lblNextMDStatus.Margin = new System.Windows.Forms.Padding(2);
			this.m_lblNextMDStatus.Name = "m_lblNextMDStatus";
			this.m_lblNextMDStatus.Size = new System.Drawing.Size(221, 65);
			this.m_lblNextMDStatus.TabIndex = 121;
			this.m_lblNextMDStatus.Text = "Not Enrolled";
			// 
			// m_lblNextMDStatusCaption
			// 
			this.m_lblNextMDStatusCaption.AutoSize = true;
			this.m_lblNextMDStatusCaption.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.m_lblNextMDStatusCaption.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.m_lblNextMDStatusCaption.Location = new System.Drawing.Point(-3, 241);
			this.m_lblNextMDStatusCaption.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
			this.m_lblNextMDStatusCaption.Name = "m_lblNextMDStatusCaption";
			this.m_lblNextMDStatusCaption.Size = new System.Drawing.Size(80, 13);
			this.m_lblNextMDStatusCaption.TabIndex = 120;
			this.m_lblNextMDStatusCaption.Text = "Enrollment status:";
            // 
            // m_lblAddress
            // 
            this.m_lblAddress.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.m_lblAddress.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.m_lblAddress.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.m_lblAddress.Location = new System.Drawing.Point(0, 26);
            this.m_lblAddress.Margin = new System.Windows.Forms.Padding(2);
            this.m_lblAddress.Name = "m_lblAddress";
            this.m_lblAddress.Size = new System.Drawing.Size(218, 19);
            this.m_lblAddress.TabIndex = 119;
            this.m_lblAddress.Text = "100 Main St., Springfield, XX 00000";
            // 
            // m_lblAddressCaption
            // 
            this.m_lblAddressCaption.AutoSize = true;
            this.m_lblAddressCaption.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.m_lblAddressCaption.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.m_lblAddressCaption.Location = new System.Drawing.Point(-3, 11);
            this.m_lblAddressCaption.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.m_lblAddressCaption.Name = "m_lblAddressCaption";
            this.m_lblAddressCaption.Size = new System.Drawing.Size(48, 13);
            this.m_lblAddressCaption.TabIndex = 118;
            this.m_lblAddressCaption.Text = "Address:";
            this.m_lblAddressCaption.Click += new System.EventHandler(this.m_lblAddressCaption_Click);
            // 
            // m_lblDateOfBirth
            // 
            this.m_lblDateOfBirth.AutoSize = true;
            this.m_lblDateOfBirth.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.m_lblDateOfBirth.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.m_lblDateOfBirth.Location = new System.Drawing.Point(154, 256);
            this.m_lblDateOfBirth.Margin = new System.Windows.Forms.Padding(2);
            this.m_lblDateOfBirth.Name = "m_lblDateOfBirth";
            this.m_lblDateOfBirth.Size = new System.Drawing.Size(65, 13);
            this.m_lblDateOfBirth.TabIndex = 117;
            this.m_lblDateOfBirth.Text = "12/13/1969";
            this.m_lblDateOfBirth.Visible = false;
            // 
            // m_lblName
            // 
            this.m_lblName.AutoSize = true;
            this.m_lblName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.m_lblName.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.m_lblName.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.m_lblName.Location = new System.Drawing.Point(11, -20);
            this.m_lblName.Margin = new System.Windows.Forms.Padding(2);
            this.m_lblName.Name = "m_lblName";
            this.m_lblName.Size = new System.Drawing.Size(64, 15);
            this.m_lblName.TabIndex = 116;
            this.m_lblName.Text = "Doe, Jane";
            // 
            // m_lblNameCaption
            // 
            this.m_lblNameCaption.AutoSize = true;
            this.m_lblNameCaption.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.m_lblNameCaption.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.m_lblNameCaption.Location = new System.Drawing.Point(13, -43);
            this.m_lblNameCaption.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.m_lblNameCaption.Name = "m_lblNameCaption";
            this.m_lblNameCaption.Size = new System.Drawing.Size(38, 13);
            this.m_lblNameCaption.TabIndex = 115;
            this.m_lblNameCaption.Text = "Name:";
            // 
            // m_txtEmail
            // 
            this.m_txtEmail.Location = new System.Drawing.Point(0, 82);
            this.m_txtEmail.Margin = new System.Windows.Forms.Padding(2);
            this.m_txtEmail.Name = "m_txtEmail";
            this.m_txtEmail.Size = new System.Drawing.Size(212, 20);
            this.m_txtEmail.TabIndex = 112;
            this.m_txtEmail.Text = "patient@mail.example";
            this.m_txtEmail.TextChanged += new System.EventHandler(this.m_txtEmail_TextChanged);
            // 
            // lblEmail
            // 
            this.lblEmail.AutoSize = true;
            this.lblEmail.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblEmail.Location = new System.Drawing.Point(-3, 67);
            this.lblEmail.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lblEmail.Name = "lblEmail";
            this.lblEmail.Size = new System.Drawing.Size(38, 13);
            this.lblEmail.TabIndex = 114;
            this.lblEmail.Text = "E-mail:";
            // 
            // lblDateOfBirthCaption
            // 
            this.lblDateOfBirthCaption.AutoSize = true;
            this.lblDateOfBirthCaption.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblDateOfBirthCaption.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblDateOfBirthCaption.Location = new System.Drawing.Point(154, 241);
            this.lblDateOfBirthCaption.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lblDateOfBirthCaption.Name = "lblDateOfBirthCaption";
            this.lblDateOfBirthCaption.Size = new System.Drawing.Size(69, 13);
            this.lblDateOfBirthCaption.TabIndex = 113;
            this.lblDateOfBirthCaption.Text = "Date of Birth:";
            this.lblDateOfBirthCaption.Visible = false;
            // 
            // m_btnNewToken
            // 
            this.m_btnNewToken.Location = new System.Drawing.Point(132, 205);
            this.m_btnNewToken.Name = "m_btnNewToken";
            this.m_btnNewToken.Size = new System.Drawing.Size(91, 24);
            this.m_btnNewToken.TabIndex = 126;
            this.m_btnNewToken.Text = "&New Token";
            this.m_btnNewToken.UseVisualStyleBackColor = true;
            this.m_btnNewToken.Click += new System.EventHandler(this.m_btnNewToken_Click);
            // 
            // m_lblToken
            // 
            this.m_lblToken.BackColor = System.Drawing.SystemColors.Control;
            this.m_lblToken.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.m_lblToken.Cursor = System.Windows.Forms.Cursors.Default;
            this.m_lblToken.Font = new System.Drawing.Font("Microsoft Sans Serif", 10.25F, System.Drawing.FontStyle.Bold);
            this.m_lblToken.ForeColor = System.Drawing.SystemColors.ActiveCaption;
            this.m_lblToken.Location = new System.Drawing.Point(0, 176);
            this.m_lblToken.Name = "m_lblToken";
            this.m_lblToken.ReadOnly = true;
            this.m_lblToken.Size = new System.Drawing.Size(218, 23);
            this.m_lblToken.TabIndex = 128;
            this.m_lblToken.TabStop = false;
            this.m_lblToken.Text = "XYZ - AB - 123";
            // 
            // lblName
            // 
            this.lblName.AutoSize = true;
            this.lblName.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblName.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblName.Location = new System.Drawing.Point(88, 256);
            this.lblName.Margin = new System.Windows.Forms.Padding(2);
            this.lblName.Name = "lblName";
            this.lblName.Size = new System.Drawing.Size(62, 13);
            this.lblName.TabIndex = 131;
            this.lblName.Text = "Doe, Jane";
            this.lblName.Visible = false;
            // 
            // lblNameCapt
            // 
            this.lblNameCapt.AutoSize = true;
            this.lblNameCapt.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblNameCapt.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblNameCapt.Location = new System.Drawing.Point(88, 241);
            this.lblNameCapt.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lblNameCapt.Name = "lblNameCapt";
            this.lblNameCapt.Size = new System.Drawing.Size(38, 13);
            this.lblNameCapt.TabIndex = 130;
            this.lblNameCapt.Text = "Name:";
            this.lblNameCapt.Visible = false;
            // 
            // m_lblWarning
            // 
            this.m_lblWarning.ForeColor = System.Drawing.SystemColors.ControlText;
            this.m_lblWarning.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.m_lblWarning.Location = new System.Drawing.Point(26, 107);
            this.m_lblWarning.Name = "m_lblWarning";
            this.m_lblWarning.Size = new System.Drawing.Size(199, 40);
            this.m_lblWarning.TabIndex = 133;
            this.m_lblWarning.Text = "An enrollment token may not be generated without provided email address.";
            // 
            // m_PicBxWarning
            // 
            this.m_PicBxWarning.Image = global::GalraNo.NextMD.UI.Properties.Resources.imgWarning_16x16;
            this.m_PicBxWarning.Location = new System.Drawing.Point(4, 107);
            this.m_PicBxWarning.Name = "m_PicBxWarning";
            this.m_PicBxWarning.Size = new System.Drawing.Size(16, 16);
            this.m_PicBxWarning.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.m_PicBxWarning.TabIndex = 132;
            this.m_PicBxWarning.TabStop = false;
            // 
            // ocxNextMDEnrollment
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoSize = true;
            this.BackColor = System.Drawing.SystemColors.Control;
            this.Controls.Add(this.m_lblWarning);
            this.Controls.Add(this.m_PicBxWarning);
            this.Controls.Add(this.lblName);
            this.Controls.Add(this.lblNameCapt);
            this.Controls.Add(this.m_lblToken);
            this.Controls.Add(this.m_btnNewToken);
            this.Controls.Add(this.m_lblTokenCaption);
            this.Controls.Add(this.m_lblNextMDStatus);
            this.Controls.Add(this.m_lblNextMDStatusCaption);
            this.Controls.Add(this.m_lblAddress);
            this.Controls.Add(this.m_lblAddressCaption);
            this.Controls.Add(this.m_lblDateOfBirth);
            this.Controls.Add(this.m_lblName);
            this.Controls.Add(this.m_lblNameCaption);
            this.Controls.Add(this.m_txtEmail);
            this.Controls.Add(this.lblEmail);
            this.Controls.Add(this.lblDateOfBirthCaption);
            this.Name = "ocxNextMDEnrollment";
            this.Size = new System.Drawing.Size(228, 323);
            ((System.ComponentModel.ISupportInitialize)(this.m_PicBxWarning)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

		}

		#endregion

		private System.Windows.Forms.Label m_lblTokenCaption;
		private System.Windows.Forms.Label m_lblNextMDStatus;
		private System.Windows.Forms.Label m_lblNextMDStatusCaption;
		private System.Windows.Forms.Label m_lblAddress;
		private System.Windows.Forms.Label m_lblAddressCaption;
		private System.Windows.Forms.Label m_lblDateOfBirth;
		private System.Windows.Forms.Label m_lblName;
		private System.Windows.Forms.Label m_lblNameCaption;
		private System.Windows.Forms.TextBox m_txtEmail;
		private System.Windows.Forms.Label lblEmail;
		private System.Windows.Forms.Label lblDateOfBirthCaption;
		private System.Windows.Forms.Button m_btnNewToken;
		private System.Windows.Forms.TextBox m_lblToken;
		private System.Windows.Forms.Label lblName;
		private System.Windows.Forms.Label lblNameCapt;
		private System.Windows.Forms.Label m_lblWarning;
		private System.Windows.Forms.PictureBox m_PicBxWarning;
	}
}
