using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.Interfaces.Common;
using Infragistics.Win.Misc;

namespace GalraNo.Interfaces.RosettaClient
{
	public class WelcomeScreen : UserControl
	{
		private IContainer components;

		private Infragistics.Win.UltraWinEditors.UltraPictureBox ultraPictureBox1;

		private UltraLabel ultraLabel1;

		private UltraLabel ultraLabel2;

		private UltraLabel ultraLabel3;

		private UltraLabel ultraLabel6;

		private UltraLabel ultraLabel5;

		private UltraLabel ultraLabel4;

		private UltraLabel ultraLabel7;

		private Infragistics.Win.UltraWinEditors.UltraPictureBox ultraPictureBox2;

		private string profileName = String.Empty;

		public WelcomeScreen()
		{
			InitializeComponent();
		}

		public WelcomeScreen(string profileName) : this()
		{
			this.profileName = profileName;
		}

		private void WelcomeScreen_Load(object sender, EventArgs e)
		{
			// A null or empty name keeps the designer's default heading text and leaves the second
			// picture hidden.
			if (!string.IsNullOrEmpty(this.profileName))
			{
				this.ultraLabel3.Text = this.profileName;
				if (string.Equals(this.profileName, ShareConstants.SHARE_PROFILE_NAME, StringComparison.OrdinalIgnoreCase))
				{
					this.ultraPictureBox2.Visible = true;
				}
			}
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing && this.components != null)
			{
				this.components.Dispose();
			}
			base.Dispose(disposing);
		}

		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager componentResourceManager = new System.ComponentModel.ComponentResourceManager(typeof(WelcomeScreen));
			this.ultraPictureBox1 = new Infragistics.Win.UltraWinEditors.UltraPictureBox();
			this.ultraLabel1 = new UltraLabel();
			this.ultraLabel2 = new UltraLabel();
			this.ultraLabel3 = new UltraLabel();
			this.ultraLabel6 = new UltraLabel();
			this.ultraLabel5 = new UltraLabel();
			this.ultraLabel4 = new UltraLabel();
			this.ultraLabel7 = new UltraLabel();
			this.ultraPictureBox2 = new Infragistics.Win.UltraWinEditors.UltraPictureBox();
			base.SuspendLayout();
			this.ultraPictureBox1.BorderShadowColor = System.Drawing.Color.Empty;
			this.ultraPictureBox1.Image = (System.Drawing.Image)componentResourceManager.GetObject("ultraPictureBox1.Image");
			this.ultraPictureBox1.Location = new System.Drawing.Point(21, 28);
			this.ultraPictureBox1.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
			this.ultraPictureBox1.Name = "ultraPictureBox1";
			this.ultraPictureBox1.Size = new System.Drawing.Size(160, 129);
			this.ultraPictureBox1.TabIndex = 0;
			this.ultraLabel1.Anchor = System.Windows.Forms.AnchorStyles.Left;
			this.ultraLabel1.Font = new System.Drawing.Font("Century Gothic", 24f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.ultraLabel1.Location = new System.Drawing.Point(186, 123);
			this.ultraLabel1.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
			this.ultraLabel1.Name = "ultraLabel1";
			this.ultraLabel1.Size = new System.Drawing.Size(291, 60);
			this.ultraLabel1.TabIndex = 1;
			this.ultraLabel1.Text = "Welcome.";
			this.ultraLabel2.Anchor = (System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right);
			this.ultraLabel2.Font = new System.Drawing.Font("Century Gothic", 14f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.ultraLabel2.Location = new System.Drawing.Point(189, 86);
			this.ultraLabel2.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
			this.ultraLabel2.Name = "ultraLabel2";
			this.ultraLabel2.Size = new System.Drawing.Size(367, 45);
			this.ultraLabel2.TabIndex = 2;
			this.ultraLabel2.Text = "Rosetta Management Console";
			this.ultraLabel3.Font = new System.Drawing.Font("Century Gothic", 14f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
			this.ultraLabel3.Location = new System.Drawing.Point(189, 46);
			this.ultraLabel3.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
			this.ultraLabel3.Name = "ultraLabel3";
			this.ultraLabel3.Size = new System.Drawing.Size(429, 32);
			this.ultraLabel3.TabIndex = 3;
			this.ultraLabel3.Text = "GalraNo";
			this.ultraLabel6.Anchor = (System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left);
			this.ultraLabel6.Font = new System.Drawing.Font("Century Gothic", 8f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.ultraLabel6.Location = new System.Drawing.Point(191, 277);
			this.ultraLabel6.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
			this.ultraLabel6.Name = "ultraLabel6";
			this.ultraLabel6.Size = new System.Drawing.Size(166, 29);
			this.ultraLabel6.TabIndex = 9;
			this.ultraLabel6.Text = "All rights reserved.";
			this.ultraLabel5.Anchor = (System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right);
			this.ultraLabel5.Font = new System.Drawing.Font("Century Gothic", 8f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.ultraLabel5.Location = new System.Drawing.Point(191, 243);
			this.ultraLabel5.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
			this.ultraLabel5.Name = "ultraLabel5";
			this.ultraLabel5.Size = new System.Drawing.Size(359, 29);
			this.ultraLabel5.TabIndex = 8;
			this.ultraLabel5.Text = "GalraNo Healthcare Information Systems, Inc.";
			this.ultraLabel4.Anchor = (System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left);
			this.ultraLabel4.Font = new System.Drawing.Font("Century Gothic", 8f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.ultraLabel4.Location = new System.Drawing.Point(191, 211);
			this.ultraLabel4.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
			this.ultraLabel4.Name = "ultraLabel4";
			this.ultraLabel4.Size = new System.Drawing.Size(155, 29);
			this.ultraLabel4.TabIndex = 7;
			this.ultraLabel4.Text = "Copyright 2012";
			this.ultraLabel7.Anchor = (System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right);
			this.ultraLabel7.Font = new System.Drawing.Font("Century Gothic", 9f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.ultraLabel7.Location = new System.Drawing.Point(190, 185);
			this.ultraLabel7.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
			this.ultraLabel7.Name = "ultraLabel7";
			this.ultraLabel7.Size = new System.Drawing.Size(366, 29);
			this.ultraLabel7.TabIndex = 10;
			this.ultraLabel7.Text = "Click your Rosetta Service on the left to begin.";
			this.ultraPictureBox2.BorderShadowColor = System.Drawing.Color.Empty;
			this.ultraPictureBox2.Image = (System.Drawing.Image)componentResourceManager.GetObject("ultraPictureBox2.Image");
			this.ultraPictureBox2.Location = new System.Drawing.Point(45, 185);
			this.ultraPictureBox2.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
			this.ultraPictureBox2.Name = "ultraPictureBox2";
			this.ultraPictureBox2.Size = new System.Drawing.Size(110, 110);
			this.ultraPictureBox2.TabIndex = 11;
			this.ultraPictureBox2.Visible = false;
			base.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
			base.Controls.Add(this.ultraPictureBox2);
			base.Controls.Add(this.ultraLabel7);
			base.Controls.Add(this.ultraLabel6);
			base.Controls.Add(this.ultraLabel5);
			base.Controls.Add(this.ultraLabel4);
			base.Controls.Add(this.ultraLabel3);
			base.Controls.Add(this.ultraLabel2);
			base.Controls.Add(this.ultraLabel1);
			base.Controls.Add(this.ultraPictureBox1);
			this.Font = new System.Drawing.Font("Century Gothic", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			base.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
			this.MinimumSize = new System.Drawing.Size(556, 319);
			base.Name = "WelcomeScreen";
			base.Size = new System.Drawing.Size(556, 319);
			base.Load += new System.EventHandler(this.WelcomeScreen_Load);
			base.ResumeLayout(false);
		}
	}
}
