namespace GalraNo.Interfaces.QueueManager.UI.Documents
{
    partial class ViewDocumentControl
    {
        private System.ComponentModel.IContainer components = null;

        private void InitializeComponent()
        {
            this.webBrowser1 = new System.Windows.Forms.WebBrowser();
            this.SuspendLayout();
            // 
            // webBrowser1
            // 
            this.webBrowser1.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.webBrowser1.Location = new System.Drawing.Point(3, 3);
            this.webBrowser1.MinimumSize = new System.Drawing.Size(20, 20);
            this.webBrowser1.Name = "webBrowser1";
            this.webBrowser1.Size = new System.Drawing.Size(397, 358);
            this.webBrowser1.TabIndex = 0;
            // 
            // ViewDocumentControl
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.Controls.Add(this.webBrowser1);
            this.Name = "ViewDocumentControl";
            this.Size = new System.Drawing.Size(403, 364);
            this.VisibleChanged += new System.EventHandler(this.ViewDocumentControl_VisibleChanged);
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.WebBrowser webBrowser1;
    }
}
