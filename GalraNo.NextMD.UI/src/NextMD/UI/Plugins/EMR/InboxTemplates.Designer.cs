namespace GalraNo.NextMD.UI.Plugins.EMR
{
    partial class InboxTemplates 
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(InboxTemplates));
            this.ctlEmrWorkFlowGenericGrid1 = new GalraNo.NextMD.UI.ctlEmrWorkFlowGenericGrid();
            ((System.ComponentModel.ISupportInitialize)(this.ctlEmrWorkFlowGenericGrid1)).BeginInit();
            this.SuspendLayout();
            // 
            // ctlEmrWorkFlowGenericGrid1
            // 
            this.ctlEmrWorkFlowGenericGrid1.BackColor = System.Drawing.Color.White;
            this.ctlEmrWorkFlowGenericGrid1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            resources.ApplyResources(this.ctlEmrWorkFlowGenericGrid1, "ctlEmrWorkFlowGenericGrid1");
            this.ctlEmrWorkFlowGenericGrid1.Name = "ctlEmrWorkFlowGenericGrid1";
            // 
            // InboxTemplates
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.ctlEmrWorkFlowGenericGrid1);
            this.Name = "InboxTemplates";
            ((System.ComponentModel.ISupportInitialize)(this.ctlEmrWorkFlowGenericGrid1)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private ctlEmrWorkFlowGenericGrid ctlEmrWorkFlowGenericGrid1;

    }
}
