namespace GalraNo.NextMD.UI
{
    partial class FormBase
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(GalraNo.NextMD.UI.FormBase));
            this.m_sSaveChangesPrompt = new GalraNo.GaldaRel.UI.LocalizableString();
            this.m_sCloseWithOutChartPrompt = new GalraNo.GaldaRel.UI.LocalizableString();
            this.SuspendLayout();
            // 
            // m_sSaveChangesPrompt
            // 
            this.m_sSaveChangesPrompt.Description = null;
            resources.ApplyResources(this.m_sSaveChangesPrompt, "m_sSaveChangesPrompt");
            // 
            // m_sCloseWithOutChartPrompt
            // 
            this.m_sCloseWithOutChartPrompt.Description = null;
            resources.ApplyResources(this.m_sCloseWithOutChartPrompt, "m_sCloseWithOutChartPrompt");
            //
            // FormBase
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.KeyPreview = true;
            this.Name = "FormBase";
            this.ResumeLayout(false);
        }


        #endregion

        private GalraNo.GaldaRel.UI.LocalizableString m_sSaveChangesPrompt;
        private GalraNo.GaldaRel.UI.LocalizableString m_sCloseWithOutChartPrompt;
    }
}
