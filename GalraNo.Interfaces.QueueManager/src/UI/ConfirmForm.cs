/*
 * Modal Yes/No confirmation dialog. The Yes and No buttons carry DialogResult.Yes and
 * DialogResult.No, so clicking either closes the form and ShowDialog returns that value. Callers
 * treat any other result, such as closing the window, as a refusal.
 */
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinEditors;
using GalraNo.Core.Logging;

namespace GalraNo.Interfaces.QueueManager.UI
{
	public class ConfirmForm : System.Windows.Forms.Form
	{
	    private System.ComponentModel.IContainer components;
	    private Infragistics.Win.Misc.UltraButton yesButton;
	    private Infragistics.Win.Misc.UltraLabel questionLabel;
	    private Infragistics.Win.UltraWinEditors.UltraPictureBox ultraPictureBox1;
	    private Infragistics.Win.Misc.UltraButton noButton;

	    public ConfirmForm()
	    {
            InitializeComponent();
	    }

	    /// <summary>
	    /// InitializeComponent must run first, because it creates questionLabel and sets the
	    /// placeholder caption and question that these two lines overwrite.
	    /// </summary>
	    public ConfirmForm( string caption, string question )
        {
            InitializeComponent();
            Text = caption;
            questionLabel.Text = question;
        }

        /// <summary>
        /// The components container is released only on an explicit Dispose, not during
        /// finalization.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose( disposing );
        }

        private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ConfirmForm));
			this.yesButton = new Infragistics.Win.Misc.UltraButton();
			this.questionLabel = new Infragistics.Win.Misc.UltraLabel();
			this.ultraPictureBox1 = new Infragistics.Win.UltraWinEditors.UltraPictureBox();
			this.noButton = new Infragistics.Win.Misc.UltraButton();
			this.SuspendLayout();
			// 
			// yesButton
			// 
            this.yesButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom ;
			this.yesButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton;
			this.yesButton.DialogResult = System.Windows.Forms.DialogResult.Yes;
			this.yesButton.Location = new System.Drawing.Point(132, 96);
			this.yesButton.Margin = new System.Windows.Forms.Padding(4);
			this.yesButton.Name = "yesButton";
			this.yesButton.Size = new System.Drawing.Size(100, 28);
			this.yesButton.TabIndex = 6;
			this.yesButton.Text = "Yes";
			// 
			// questionLabel
			// 
			this.questionLabel.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right))); 
			this.questionLabel.Font = new System.Drawing.Font("Century Gothic", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.questionLabel.Location = new System.Drawing.Point(96, 37);
			this.questionLabel.Margin = new System.Windows.Forms.Padding(4);
			this.questionLabel.Name = "questionLabel";
			this.questionLabel.Size = new System.Drawing.Size(364, 51);
			this.questionLabel.TabIndex = 8;
			this.questionLabel.Text = "Are you sure you wish to?";
			// 
			// ultraPictureBox1
			// 
			this.ultraPictureBox1.BorderShadowColor = System.Drawing.Color.Empty;
			this.ultraPictureBox1.Image = ((object)(resources.GetObject("ultraPictureBox1.Image")));
			this.ultraPictureBox1.Location = new System.Drawing.Point(16, 16);
			this.ultraPictureBox1.Margin = new System.Windows.Forms.Padding(4);
			this.ultraPictureBox1.Name = "ultraPictureBox1";
			this.ultraPictureBox1.Size = new System.Drawing.Size(72, 62);
			this.ultraPictureBox1.TabIndex = 7;
			// 
			// noButton
			// 
			this.noButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
			this.noButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton;
			this.noButton.DialogResult = System.Windows.Forms.DialogResult.No;
			this.noButton.Location = new System.Drawing.Point(240, 96);
			this.noButton.Margin = new System.Windows.Forms.Padding(4);
			this.noButton.Name = "noButton";
			this.noButton.Size = new System.Drawing.Size(100, 28);
			this.noButton.TabIndex = 9;
			this.noButton.Text = "No";
			// 
			// ConfirmForm
			// 
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
			this.ClientSize = new System.Drawing.Size(473, 137);
			this.Controls.Add(this.noButton);
			this.Controls.Add(this.yesButton);
			this.Controls.Add(this.questionLabel);
			this.Controls.Add(this.ultraPictureBox1);
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "ConfirmForm";
			this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "ConfirmForm";
			this.ResumeLayout(false);

		}
	}
}
