/*
 * A colored banner strip with a stretching message label and a close button on the right. Clicking
 * the button raises CloseButtonClicked, and DisplayText reads and replaces the label's text.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using Infragistics.Win.Misc;
using Infragistics.Win;

namespace GalraNo.Interfaces.QueueManager.UI
{
    public class TextStripControl : UserControl
    {
        public TextStripControl()
        {
            InitializeComponent();
        }

        public event EventHandler CloseButtonClicked;

        protected virtual void OnCloseButtonClicked()
        {
            // Handlers receive null as the EventArgs, so they must not use the second argument.
            // With no subscribers the click does nothing.
            if (CloseButtonClicked != null)
                CloseButtonClicked(this, null);
        }

        void closeButton_Click(object sender, EventArgs e)
        {
            OnCloseButtonClicked();
        }

        public string DisplayText
        {
            get { return this.textLabel.Text; }
            set { this.textLabel.Text = value; }
        }

        #region Component Designer generated code

        private System.ComponentModel.IContainer components;

        private UltraLabel textLabel;
        private UltraButton closeButton;

        protected override void Dispose(bool disposing)
        {
            if (disposing)
			{
				if (components != null) 
				{
					components.Dispose();
				}
            }
            // base.Dispose also disposes the child label and button held in Controls.
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
            this.textLabel = new Infragistics.Win.Misc.UltraLabel();
            this.closeButton = new Infragistics.Win.Misc.UltraButton();
            this.SuspendLayout();
            // 
            // textLabel
            // 

            this.textLabel.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            appearance1.TextVAlignAsString = "Middle";
            this.textLabel.Appearance = appearance1;
            this.textLabel.Font = new System.Drawing.Font("Century Gothic", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.textLabel.Location = new System.Drawing.Point(3, 2);
            this.textLabel.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            this.textLabel.Name = "textLabel";
            this.textLabel.Size = new System.Drawing.Size(667, 20);
            this.textLabel.TabIndex = 0;
            this.textLabel.Text = "Don\'t see what you\'re looking for? Click Refresh to re-query the database with you" +
                "r active filters.";
            // 
            // closeButton
            // 

            this.closeButton.Anchor = ((System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Right));
            appearance2.TextVAlignAsString = "Middle";
            this.closeButton.Appearance = appearance2;
            this.closeButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless;
            this.closeButton.Location = new System.Drawing.Point(664, 1);
            this.closeButton.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            this.closeButton.Name = "closeButton";
            this.closeButton.Size = new System.Drawing.Size(17, 20);
            this.closeButton.TabIndex = 1;
            this.closeButton.Text = "X";
            this.closeButton.Click += new System.EventHandler(this.closeButton_Click);

            // TextStripControl
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.BackColor = System.Drawing.Color.SandyBrown;
            this.Controls.Add(this.closeButton);
            this.Controls.Add(this.textLabel);
            this.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            this.MinimumSize = new System.Drawing.Size(684, 23);
            this.Name = "TextStripControl";
            this.Size = new System.Drawing.Size(684, 23);
            this.ResumeLayout(false);
        }
        #endregion
    }
}
