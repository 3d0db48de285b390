/*
 * Shows one message's comments, external message text and history on a Detail tab and a History
 * tab. Each property setter stores its value and pushes it straight into its editor. The history
 * goes to the embedded MessageHistoryControl as its XML string. The read-only external message
 * editor also handles Ctrl+A to select everything and Ctrl+G to copy the selection with bare
 * carriage returns between lines, the HL7 segment separator.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

using GalraNo.Core.Logging;

namespace GalraNo.Interfaces.RosettaClient
{
	public class MessageDetailControl : System.Windows.Forms.UserControl
	{
		private string comments = "";
		private string externalMessage = "";
		private string history = "";

		private System.ComponentModel.IContainer components;
		private Infragistics.Win.UltraWinTabControl.UltraTabControl DetailTabControl;
		private Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage ultraTabSharedControlsPage1;
		private Infragistics.Win.UltraWinTabControl.UltraTabPageControl ultraTabPageControl1;
		private Infragistics.Win.UltraWinTabControl.UltraTabPageControl ultraTabPageControl2;
		private Infragistics.Win.UltraWinEditors.UltraTextEditor commentsTextBox;
		private Infragistics.Win.Misc.UltraGroupBox ultraGroupBox1;
		private Infragistics.Win.UltraWinEditors.UltraTextEditor externalMessageTextBox;
		private Infragistics.Win.Misc.UltraLabel ultraLabel1;
		
		public MessageDetailControl()
		{
			InitializeComponent();
		}

		/// <summary>
		/// Setting a property to an unchanged value still rewrites its editor, and History also
		/// resets the history control's load state each time.
		/// </summary>
		public void DisplayMessageDetail(string theComments, string theExternalMessage,string theHistory )
		{
			Comments = theComments;
			ExternalMessage = theExternalMessage;
			History = theHistory;
		}

		public string Comments
		{
			get {return comments;}
			set 
			{
				comments = value;
				RefreshComments();
			}
		}
		private void RefreshComments()
		{
			Logger.Trace("MessageDetailControl.RefreshComments Called.");
			commentsTextBox.Text = comments;
			Logger.Trace("MessageDetailControl.RefreshComments Exited.");
		}

		public string ExternalMessage
		{
			get {return externalMessage;}
			set 
			{
				externalMessage = value;
				RefreshExternalMessage();
			}
		}
		private void RefreshExternalMessage()
		{
			Logger.Trace("MessageDetailControl.RefreshExternalMessage Called.");
			externalMessageTextBox.Text = externalMessage;
			Logger.Trace("MessageDetailControl.RefreshExternalMessage Exited.");
		}

		public string History
		{
			get { return history; }
			set 
			{ 
				history = value;
				RefreshHistory();
			}
		}

		private void RefreshHistory()
		{
			Logger.Trace("MessageDetailControl.RefreshHistory Called.");
			// The history control renders at once only if it is visible; otherwise it renders when
			// its visibility next changes.
			messageHistoryControl.XMLString = history;
			Logger.Trace("MessageDetailControl.RefreshHistory Exited.");
		}

		private MessageHistoryControl messageHistoryControl;

		private void externalMessageTextBox_KeyDown(object sender, KeyEventArgs e)
		{
			// Modifiers must equal Control exactly, so Ctrl+Shift+A or Ctrl+Alt+G do nothing here.
			if (e.KeyCode == Keys.A && e.Modifiers == Keys.Control)
			{
				externalMessageTextBox.SelectAll();
			}
			else if (e.KeyCode == Keys.G && e.Modifiers == Keys.Control)
			{
				CopyMessageInHL7Format();
			}
		}

		/// <summary>
		/// The editor's own Copy is used by briefly replacing its text with the converted
		/// selection, selecting all of it and copying, then restoring the original text and
		/// selection. Example: a selection "MSH|a\r\nPID|b" reaches the clipboard as
		/// "MSH|a\rPID|b".
		/// </summary>
		private void CopyMessageInHL7Format()
		{
			//	original text
			string originalText = externalMessageTextBox.Text;

			//	selected text
			string selectedText = externalMessageTextBox.SelectedText;

			// selection start and length
			int start = externalMessageTextBox.SelectionStart;
			// Start and length are saved now because Text is overwritten below.
			int length = externalMessageTextBox.SelectionLength;

			//	Convert selected text to HL7 and copy to clipboard
			if (selectedText.Contains("\r\n"))
			{
				//	copy to clipboard in HL7 format
				selectedText = selectedText.Replace("\r\n", "\r");
			}
			externalMessageTextBox.Text = selectedText;
			externalMessageTextBox.SelectAll();
			externalMessageTextBox.Copy();

			//	Restore textbox to previous state
			externalMessageTextBox.Text = originalText;
			// The original text is put back first, so the saved start and length point at the same
			// characters again.
			externalMessageTextBox.Select(start, length);
		}

		#region Component Designer generated code
		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose( disposing );
		}

		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinTabControl.UltraTab ultraTab1 = new Infragistics.Win.UltraWinTabControl.UltraTab();
			Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinTabControl.UltraTab ultraTab2 = new Infragistics.Win.UltraWinTabControl.UltraTab();
			this.ultraTabPageControl1 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
			this.commentsTextBox = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
			this.ultraGroupBox1 = new Infragistics.Win.Misc.UltraGroupBox();
			this.externalMessageTextBox = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
			this.ultraLabel1 = new Infragistics.Win.Misc.UltraLabel();
			this.ultraTabPageControl2 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
			this.messageHistoryControl = new GalraNo.Interfaces.RosettaClient.MessageHistoryControl();
			this.DetailTabControl = new Infragistics.Win.UltraWinTabControl.UltraTabControl();
			this.ultraTabSharedControlsPage1 = new Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage();
			this.ultraTabPageControl1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.commentsTextBox)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.ultraGroupBox1)).BeginInit();
			this.ultraGroupBox1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.externalMessageTextBox)).BeginInit();
			this.ultraTabPageControl2.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.DetailTabControl)).BeginInit();
			this.DetailTabControl.SuspendLayout();
			this.SuspendLayout();
			// 
			// ultraTabPageControl1
			// 
			this.ultraTabPageControl1.Controls.Add(this.commentsTextBox);
			this.ultraTabPageControl1.Controls.Add(this.ultraGroupBox1);
			this.ultraTabPageControl1.Controls.Add(this.ultraLabel1);
			this.ultraTabPageControl1.Location = new System.Drawing.Point(2, 24);
			this.ultraTabPageControl1.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
			this.ultraTabPageControl1.Name = "ultraTabPageControl1";
			this.ultraTabPageControl1.Size = new System.Drawing.Size(483, 123);
			// 
			// commentsTextBox
			// 
			this.commentsTextBox.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
			this.commentsTextBox.Location = new System.Drawing.Point(109, 9);
			this.commentsTextBox.Name = "commentsTextBox";
			this.commentsTextBox.Size = new System.Drawing.Size(359, 26);
			this.commentsTextBox.TabIndex = 1;
			// 
			// ultraGroupBox1
			// 
			this.ultraGroupBox1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
			| System.Windows.Forms.AnchorStyles.Left) 
			| System.Windows.Forms.AnchorStyles.Right)));
			this.ultraGroupBox1.Controls.Add(this.externalMessageTextBox);
			this.ultraGroupBox1.Location = new System.Drawing.Point(3, 42);
			this.ultraGroupBox1.Name = "ultraGroupBox1";
			this.ultraGroupBox1.Size = new System.Drawing.Size(477, 63);
			this.ultraGroupBox1.TabIndex = 2;
			this.ultraGroupBox1.Text = "External Message";
			// 
			// externalMessageTextBox
			// 
			this.externalMessageTextBox.AlwaysInEditMode = true;
			this.externalMessageTextBox.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
			| System.Windows.Forms.AnchorStyles.Left) 
			| System.Windows.Forms.AnchorStyles.Right)));
			appearance1.BackColor = System.Drawing.Color.White;
			this.externalMessageTextBox.Appearance = appearance1;
			this.externalMessageTextBox.BackColor = System.Drawing.Color.White;
			this.externalMessageTextBox.Font = new System.Drawing.Font("Courier New", 8.25F);
			this.externalMessageTextBox.Location = new System.Drawing.Point(9, 26);
			this.externalMessageTextBox.Margin = new System.Windows.Forms.Padding(2);
			this.externalMessageTextBox.Multiline = true;
			this.externalMessageTextBox.Name = "externalMessageTextBox";
			this.externalMessageTextBox.ReadOnly = true;
			this.externalMessageTextBox.Scrollbars = System.Windows.Forms.ScrollBars.Both;
			this.externalMessageTextBox.ShowOverflowIndicator = true;
			this.externalMessageTextBox.Size = new System.Drawing.Size(457, 36);
			this.externalMessageTextBox.TabIndex = 3;
			this.externalMessageTextBox.WordWrap = false;
			this.externalMessageTextBox.KeyDown += new System.Windows.Forms.KeyEventHandler(this.externalMessageTextBox_KeyDown);
			// 
			// ultraLabel1
			// 
			this.ultraLabel1.Location = new System.Drawing.Point(3, 13);
			this.ultraLabel1.Name = "ultraLabel1";
			this.ultraLabel1.Size = new System.Drawing.Size(100, 23);
			this.ultraLabel1.TabIndex = 0;
			this.ultraLabel1.Text = "Comments:";
			// 
			// ultraTabPageControl2
			// 
			this.ultraTabPageControl2.Controls.Add(this.messageHistoryControl);
			this.ultraTabPageControl2.Location = new System.Drawing.Point(-10000, -10000);
			this.ultraTabPageControl2.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
			this.ultraTabPageControl2.Name = "ultraTabPageControl2";
			this.ultraTabPageControl2.Size = new System.Drawing.Size(483, 123);
			// 
			// messageHistoryControl
			// 
			this.messageHistoryControl.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
			| System.Windows.Forms.AnchorStyles.Left) 
			| System.Windows.Forms.AnchorStyles.Right)));
			this.messageHistoryControl.Font = new System.Drawing.Font("Century Gothic", 8.25F);
			this.messageHistoryControl.Location = new System.Drawing.Point(3, 4);
			this.messageHistoryControl.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
			this.messageHistoryControl.MinimumSize = new System.Drawing.Size(208, 49);
			this.messageHistoryControl.Name = "messageHistoryControl";
			this.messageHistoryControl.Size = new System.Drawing.Size(477, 107);
			this.messageHistoryControl.TabIndex = 4;
			this.messageHistoryControl.XMLString = "";
			// 
			// DetailTabControl
			// 
			this.DetailTabControl.Controls.Add(this.ultraTabSharedControlsPage1);
			this.DetailTabControl.Controls.Add(this.ultraTabPageControl1);
			this.DetailTabControl.Controls.Add(this.ultraTabPageControl2);
			this.DetailTabControl.Dock = System.Windows.Forms.DockStyle.Fill;
			this.DetailTabControl.Location = new System.Drawing.Point(0, 0);
			this.DetailTabControl.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
			this.DetailTabControl.Name = "DetailTabControl";
			this.DetailTabControl.SharedControlsPage = this.ultraTabSharedControlsPage1;
			this.DetailTabControl.Size = new System.Drawing.Size(487, 149);
			this.DetailTabControl.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.BoxedFlat;
			this.DetailTabControl.TabIndex = 12;
			appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.None;
			ultraTab1.ClientAreaAppearance = appearance2;
			ultraTab1.TabPage = this.ultraTabPageControl1;
			ultraTab1.Text = "Detail";
			ultraTab2.TabPage = this.ultraTabPageControl2;
			ultraTab2.Text = "History";
			this.DetailTabControl.Tabs.AddRange(new Infragistics.Win.UltraWinTabControl.UltraTab[] {
            ultraTab1,
            ultraTab2});
			this.DetailTabControl.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Standard;
			// 
			// ultraTabSharedControlsPage1
			// 
			this.ultraTabSharedControlsPage1.Location = new System.Drawing.Point(-10000, -10000);
			this.ultraTabSharedControlsPage1.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
			this.ultraTabSharedControlsPage1.Name = "ultraTabSharedControlsPage1";
			this.ultraTabSharedControlsPage1.Size = new System.Drawing.Size(483, 123);
			// 
			// MessageDetailControl
			// 
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
			this.Controls.Add(this.DetailTabControl);
			this.Font = new System.Drawing.Font("Century Gothic", 8.25F);
			this.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
			this.MinimumSize = new System.Drawing.Size(487, 149);
			this.Name = "MessageDetailControl";
			this.Size = new System.Drawing.Size(487, 149);
			this.ultraTabPageControl1.ResumeLayout(false);
			this.ultraTabPageControl1.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.commentsTextBox)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.ultraGroupBox1)).EndInit();
			this.ultraGroupBox1.ResumeLayout(false);
			this.ultraGroupBox1.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.externalMessageTextBox)).EndInit();
			this.ultraTabPageControl2.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.DetailTabControl)).EndInit();
			this.DetailTabControl.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion
	}
}
