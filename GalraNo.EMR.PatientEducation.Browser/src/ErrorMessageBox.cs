/*
 * Shows a modal error dialog with a title line, a message label sized to its text, an optional
 * expandable details panel and an optional button that opens a log file. The static Show builds
 * the form through the protected constructor, which fills the controls, decides which buttons
 * appear and computes the starting size from the measured message text. OnViewDetails then
 * switches between the compact fixed-border layout and a resizable layout with the details panel
 * below the message.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.Diagnostics;
using System.IO;

namespace GalraNo.EMR.PatientEducation
{
	/// <summary>
	/// Summary description for ErrorMessageBox.
	/// </summary>
	public class ErrorMessageBox : System.Windows.Forms.Form
	{
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.Button button1;
		private System.Windows.Forms.Label _applicationTitleLabel;
		private System.Windows.Forms.GroupBox groupBox1;
		private System.Windows.Forms.GroupBox groupBox2;
		private System.Windows.Forms.Button _viewDetailsButton;
		private System.Windows.Forms.Label _messageLabel;
		private System.Windows.Forms.Button _viewLogButton;
		private GalraNo.Controls.TextBox.RichTextBoxPrintCtrl _detailsControl;
		private System.Windows.Forms.GroupBox groupBox3;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Panel _detailsPanel;
		/// <summary>
		/// Compact size used three ways: as the starting form size, as the minimum message label
		/// width, and as the lower bound when the details panel is hidden again.
		/// </summary>
		private Size DEFAULT_SIZE = new Size(430, 180);
		private String _logFile = String.Empty;

		protected ErrorMessageBox(string message, string title, string applicationTitle, bool allowDetails, string[] details, string logFile)
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

			// AutoSize is turned off so the width and height computed below are kept.
			this._messageLabel.AutoSize = false;
			this.Size = DEFAULT_SIZE;

			this.Text = title;
			this._messageLabel.Text = message;
			this._applicationTitleLabel.Text = applicationTitle;
			// The details button appears only when details are allowed and at least one line was
			// passed. The log button appears only when the path is non-empty and the file exists
			// at construction time.
			this._viewDetailsButton.Visible = allowDetails && details != null && details.Length > 0;
			this._logFile = logFile;
			this._viewLogButton.Visible = _logFile != null && _logFile != String.Empty && File.Exists(_logFile);

            this._detailsControl.Lines = details; 
			
			this._detailsPanel.Visible = false;
			// This fallback is used only if the screen query throws. In that case the width stays
			// 400, because the halving below is skipped.
			Rectangle area = new Rectangle(0, 0, 400, 300);
			try
			{
				area = Screen.GetWorkingArea(Form.ActiveForm);
				area.Width = area.Width/2;
			}
			catch (Exception)
			{
			}
			
			Size s = TextRenderer.MeasureText(message, this._messageLabel.Font);
			// Estimates the wrapped line count as the unwrapped text width divided by the allowed
			// width (integer division), plus one. Example: text 900 wide with a 1600-wide working
			// area allows 800, so 900/800+1 = 2 lines; the label is then 800 wide and twice the
			// text height.
			int numberOfLines = s.Width/area.Width + 1;
			
			this._messageLabel.Width = s.Width > area.Width ? area.Width : s.Width;
			this._messageLabel.Height = s.Height*numberOfLines;
			
			// A short message still gets the default width, so a width of 200 becomes 430.
			this._messageLabel.Width = this._messageLabel.Width < this.DEFAULT_SIZE.Width ? this.DEFAULT_SIZE.Width :  this._messageLabel.Width;
			// The form grows only when the label would overrun it. It then gets the label width
			// plus equal left and right margins, e.g. 800 + 2*18 = 836.
			this.Width = this._messageLabel.Width + this._messageLabel.Left > this.Width ? this._messageLabel.Width + 2*this._messageLabel.Left : this.Width;
			this.Height = this._messageLabel.Bottom + this._messageLabel.Top > this.Height ? this._messageLabel.Bottom + 2*this._messageLabel.Top : this.Height;
			// The computed size becomes the floor, so the resizable details layout can't be shrunk
			// below it.
			this.MinimumSize = this.Size;
		}

		private void OnViewDetails(object sender, System.EventArgs e)
		{
			if ( !this._detailsPanel.Visible)
			{
				// The panel is anchored top-left while it is moved and resized, so the form height
				// change doesn't stretch it. Full anchoring afterwards lets it follow user
				// resizing.
				this._detailsPanel.Anchor = AnchorStyles.Top | AnchorStyles.Left;
				this._viewDetailsButton.Text = "Hide Details";
				this._detailsPanel.Location = new Point(this._detailsPanel.Location.X, this._messageLabel.Bottom + 10);
				// The panel is 200 high and as wide as the form, less a matching margin on each
				// side.
				this._detailsPanel.Size = new Size(this.Width - 2 * this._detailsPanel.Left, 200);
				this.Height = this._detailsPanel.Bottom + 2*this._messageLabel.Top;
				this._detailsPanel.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
				this.FormBorderStyle = FormBorderStyle.Sizable;
			}
			else
			{
				this._viewDetailsButton.Text = "Show Details";
				// Restores the compact size from the label the same way the constructor does, but
				// bounded below by DEFAULT_SIZE rather than by the current size.
				this.Width = this._messageLabel.Width + this._messageLabel.Left > this.DEFAULT_SIZE.Width ? 
					this._messageLabel.Width + 2*this._messageLabel.Left : this.DEFAULT_SIZE.Width;
				this.Height = this._messageLabel.Bottom + this._messageLabel.Top > this.DEFAULT_SIZE.Height ? 
					this._messageLabel.Bottom + 2*this._messageLabel.Top : this.DEFAULT_SIZE.Height;
				this.FormBorderStyle = FormBorderStyle.FixedDialog;
			}
			// Visibility flips last, so the check above still sees the state from before the
			// click.
			this._detailsPanel.Visible = !this._detailsPanel.Visible;			
		}

		/// <summary>
		/// Opens the log in notepad.exe, maximized, passing the path as its argument. Any failure
		/// to start it is ignored.
		/// </summary>
		private void OnViewLog(object sender, System.EventArgs e)
		{
			try
			{
			ProcessStartInfo p = new ProcessStartInfo("notepad.exe");
			p.WindowStyle = ProcessWindowStyle.Maximized;
			p.CreateNoWindow = false;
			p.Arguments = this._logFile;
			Process.Start(p);
			}
			catch (Exception)
			{
			}
		}

		/// <summary>
		/// This is the only way to create the dialog from outside, since the constructor is
		/// protected. It returns OK when the dialog is closed with the Ok button, which is also the
		/// accept button.
		/// </summary>
		public static DialogResult Show(string message, string title, string applicationTitle, 
			bool allowDetails, string[] details, string logFile)
		{
			ErrorMessageBox msgBox = new ErrorMessageBox(message, title, applicationTitle, 
				allowDetails, details, logFile);
			return msgBox.ShowDialog();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
            this.button1 = new System.Windows.Forms.Button();
            this._applicationTitleLabel = new System.Windows.Forms.Label();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this._viewDetailsButton = new System.Windows.Forms.Button();
            this._messageLabel = new System.Windows.Forms.Label();
            this._viewLogButton = new System.Windows.Forms.Button();
            this._detailsControl = new GalraNo.Controls.TextBox.RichTextBoxPrintCtrl();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.label1 = new System.Windows.Forms.Label();
            this._detailsPanel = new System.Windows.Forms.Panel();
            this._detailsPanel.SuspendLayout();
            this.SuspendLayout();
            // 
            // button1
            // 
            this.button1.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.button1.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.button1.Location = new System.Drawing.Point(366, 94);
            this.button1.Name = "button1";
            this.button1.Size = new System.Drawing.Size(75, 23);
            this.button1.TabIndex = 0;
            this.button1.Text = "Ok";
            this.button1.UseVisualStyleBackColor = true;
            // 
            // _applicationTitleLabel
            // 
            this._applicationTitleLabel.AutoSize = true;
            this._applicationTitleLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this._applicationTitleLabel.Location = new System.Drawing.Point(12, 9);
            this._applicationTitleLabel.Name = "_applicationTitleLabel";
            this._applicationTitleLabel.Size = new System.Drawing.Size(99, 13);
            this._applicationTitleLabel.TabIndex = 1;
            this._applicationTitleLabel.Text = "Application Title";
            // 
            // groupBox1
            // 
            this.groupBox1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.groupBox1.Location = new System.Drawing.Point(-6, 85);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(470, 3);
            this.groupBox1.TabIndex = 2;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "groupBox1";
            // 
            // groupBox2
            // 
            this.groupBox2.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.groupBox2.Location = new System.Drawing.Point(15, 25);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Size = new System.Drawing.Size(470, 3);
            this.groupBox2.TabIndex = 3;
            this.groupBox2.TabStop = false;
            this.groupBox2.Text = "groupBox2";
            // 
            // _viewDetailsButton
            // 
            this._viewDetailsButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this._viewDetailsButton.Location = new System.Drawing.Point(15, 94);
            this._viewDetailsButton.Name = "_viewDetailsButton";
            this._viewDetailsButton.Size = new System.Drawing.Size(85, 23);
            this._viewDetailsButton.TabIndex = 1;
            this._viewDetailsButton.Text = "Show Details";
            this._viewDetailsButton.UseVisualStyleBackColor = true;
            this._viewDetailsButton.Click += new System.EventHandler(this.OnViewDetails);
            // 
            // _messageLabel
            // 
            this._messageLabel.Location = new System.Drawing.Point(18, 41);
            this._messageLabel.Name = "_messageLabel";
            this._messageLabel.Size = new System.Drawing.Size(124, 13);
            this._messageLabel.TabIndex = 5;
            this._messageLabel.Text = "This is the error message";
            // 
            // _viewLogButton
            // 
            this._viewLogButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this._viewLogButton.Location = new System.Drawing.Point(106, 94);
            this._viewLogButton.Name = "_viewLogButton";
            this._viewLogButton.Size = new System.Drawing.Size(75, 23);
            this._viewLogButton.TabIndex = 2;
            this._viewLogButton.Text = "View Log...";
            this._viewLogButton.UseVisualStyleBackColor = true;
            this._viewLogButton.Click += new System.EventHandler(this.OnViewLog);
            // 
            // _detailsControl
            // 
            this._detailsControl.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this._detailsControl.Location = new System.Drawing.Point(5, 27);
            this._detailsControl.Name = "_detailsControl";
            this._detailsControl.ReadOnly = true;
            this._detailsControl.Size = new System.Drawing.Size(418, 68);
            this._detailsControl.TabIndex = 0;
            this._detailsControl.Text = "";
            this._detailsControl.WordWrap = false;
            // 
            // groupBox3
            // 
            this.groupBox3.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.groupBox3.Location = new System.Drawing.Point(6, 20);
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.Size = new System.Drawing.Size(424, 3);
            this.groupBox3.TabIndex = 8;
            this.groupBox3.TabStop = false;
            this.groupBox3.Text = "groupBox3";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label1.Location = new System.Drawing.Point(3, 6);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(46, 13);
            this.label1.TabIndex = 9;
            this.label1.Text = "Details";
            // 
            // _detailsPanel
            // 
            this._detailsPanel.Controls.Add(this.label1);
            this._detailsPanel.Controls.Add(this._detailsControl);
            this._detailsPanel.Controls.Add(this.groupBox3);
            this._detailsPanel.Location = new System.Drawing.Point(15, 67);
            this._detailsPanel.Name = "_detailsPanel";
            this._detailsPanel.Size = new System.Drawing.Size(426, 98);
            this._detailsPanel.TabIndex = 10;
            // 
            // ErrorMessageBox
            // 
            this.AcceptButton = this.button1;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(453, 122);
            this.Controls.Add(this._viewLogButton);
            this.Controls.Add(this._messageLabel);
            this.Controls.Add(this._viewDetailsButton);
            this.Controls.Add(this.groupBox2);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this._applicationTitleLabel);
            this.Controls.Add(this.button1);
            this.Controls.Add(this._detailsPanel);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "ErrorMessageBox";
            this.ShowIcon = false;
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "ErrorMessageBox";
            this._detailsPanel.ResumeLayout(false);
            this._detailsPanel.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

		}
		#endregion
	}
}
