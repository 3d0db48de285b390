namespace GalraNo.Interfaces.Installation.UI
{
    partial class DatabaseSelectionControl
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.dsnControl = new GalraNo.Interfaces.RosettaMgr.dsn();
            this.SuspendLayout();
            // 
            // dsnControl
            // 
            this.dsnControl.Database = null;
            this.dsnControl.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dsnControl.Location = new System.Drawing.Point(0, 0);
            this.dsnControl.Name = "dsnControl";
            this.dsnControl.Size = new System.Drawing.Size(472, 309);
            this.dsnControl.TabIndex = 0;
            // 
            // DatabaseSelectionControl
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.Controls.Add(this.dsnControl);
            this.Name = "DatabaseSelectionControl";
            this.Size = new System.Drawing.Size(472, 309);
            this.Load += new System.EventHandler(this.DatabaseSelectionControl_Load);
            this.ResumeLayout(false);
        }

        private GalraNo.Interfaces.RosettaMgr.dsn dsnControl;
    }
}
