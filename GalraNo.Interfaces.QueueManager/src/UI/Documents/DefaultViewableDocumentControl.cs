/*
 * A fixed-size panel shown in place of a document that cannot be displayed. A heading label sits
 * above a second label holding the reason, which the constructor sets and the write-only
 * ErrorDescription property can later replace.
 */
using System.ComponentModel;
using System.Windows.Forms;

using Infragistics.Win.Misc;
using Infragistics.Win;

namespace GalraNo.Interfaces.QueueManager.UI.Documents
{
    public class DefaultViewableDocumentControl : UserControl
    {
        public DefaultViewableDocumentControl( string errorDescription)
        {
            // InitializeComponent creates the labels, so it has to run before the label text is
            // set.
            InitializeComponent();
            this.errorDescriptionLabel.Text = errorDescription;
        }

        public string ErrorDescription { set { this.errorDescriptionLabel.Text = value; } }

        #region Component Designer generated code

        private System.ComponentModel.IContainer components;

        private UltraLabel ultraLabel1;
        private UltraLabel errorDescriptionLabel;


        protected override void Dispose(bool disposing)
        {
            if (disposing)
			{
				if (components != null) 
				{
					components.Dispose();
				}
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.ultraLabel1 = new Infragistics.Win.Misc.UltraLabel();
            this.errorDescriptionLabel = new Infragistics.Win.Misc.UltraLabel();
            this.SuspendLayout();
            // 
            // ultraLabel1
            // 
            this.ultraLabel1.Font = new System.Drawing.Font("Century Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.ultraLabel1.Location = new System.Drawing.Point(3, 15);
            this.ultraLabel1.Name = "ultraLabel1";
            this.ultraLabel1.Size = new System.Drawing.Size(300, 29);

            this.ultraLabel1.TabIndex = 0;
            this.ultraLabel1.Text = "Can Not Display Document:";
            // 
            // errorDescriptionLabel
            // 
            this.errorDescriptionLabel.Font = new System.Drawing.Font("Century Gothic", 10.2F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.errorDescriptionLabel.Location = new System.Drawing.Point(3, 50);
            this.errorDescriptionLabel.Name = "errorDescriptionLabel";
            this.errorDescriptionLabel.Size = new System.Drawing.Size(504, 25);
            this.errorDescriptionLabel.TabIndex = 1;
            this.errorDescriptionLabel.Text = "Unknown Format";
            // 
            // ViewDocumentDefaultControl
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.Controls.Add(this.errorDescriptionLabel);
            this.Controls.Add(this.ultraLabel1);
            this.Name = "ViewDocumentDefaultControl";
            this.Size = new System.Drawing.Size(520, 86);
            this.ResumeLayout(false);

        }
        #endregion
    }
}
