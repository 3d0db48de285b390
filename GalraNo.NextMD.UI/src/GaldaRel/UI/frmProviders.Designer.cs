using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.GaldaRel.UI;
using GalraNo.GaldaRel.UI.Properties;

namespace GalraNo.GaldaRel.UI
{
    partial class frmProviders
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        #region Windows Form Designer generated code

        #region Variables

        private System.Windows.Forms.Panel m_pnlFormFill;
        private ocxProviderList m_ocxProviders;
        private System.Windows.Forms.Panel m_pnlFormTop;
        private System.Windows.Forms.Panel m_pnlFormLeft;
        private System.Windows.Forms.Panel m_pnlFormRight;
        private System.Windows.Forms.Panel m_pnlFormBottom;
        private System.Windows.Forms.PictureBox m_picProvider;
        private System.Windows.Forms.Label m_lblSubCaption;
        private GalraNo.GaldaRel.UI.ocxDialogButtons m_DialogButtons;
        #endregion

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

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmProviders));
            this.m_pnlFormFill = new System.Windows.Forms.Panel();
            this.m_ocxProviders = new ocxProviderList();
            this.m_pnlFormTop = new System.Windows.Forms.Panel();
            this.m_lblSubCaption = new System.Windows.Forms.Label();
            this.m_picProvider = new System.Windows.Forms.PictureBox();
            this.m_pnlFormLeft = new System.Windows.Forms.Panel();
            this.m_pnlFormRight = new System.Windows.Forms.Panel();
            this.m_pnlFormBottom = new System.Windows.Forms.Panel();
            this.m_DialogButtons = new GalraNo.GaldaRel.UI.ocxDialogButtons();
            this.m_pnlFormFill.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxProviders)).BeginInit();
            this.m_pnlFormTop.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.m_picProvider)).BeginInit();
            this.m_pnlFormBottom.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.m_DialogButtons)).BeginInit();
            this.SuspendLayout();
            // 
            // m_pnlFormFill
            // 
            this.m_pnlFormFill.Controls.Add(this.m_ocxProviders);
            resources.ApplyResources(this.m_pnlFormFill, "m_pnlFormFill");
            this.m_pnlFormFill.Name = "m_pnlFormFill";
            // 
            // m_ocxProviders
            // 
            this.m_ocxProviders.AllowShowHidden = false;
            this.m_ocxProviders.Checkboxes = true;
            resources.ApplyResources(this.m_ocxProviders, "m_ocxProviders");
            this.m_ocxProviders.Name = "m_ocxProviders";
            this.m_ocxProviders.PracticeId = null;
            this.m_ocxProviders.ShowDeleted = false;
            // 
            // m_pnlFormTop
            // 
            this.m_pnlFormTop.Controls.Add(this.m_lblSubCaption);
            this.m_pnlFormTop.Controls.Add(this.m_picProvider);
            resources.ApplyResources(this.m_pnlFormTop, "m_pnlFormTop");
            this.m_pnlFormTop.Name = "m_pnlFormTop";
            // 
            // m_lblSubCaption
            // 
            resources.ApplyResources(this.m_lblSubCaption, "m_lblSubCaption");
            this.m_lblSubCaption.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Header2_Font;
            this.m_lblSubCaption.Name = "m_lblSubCaption";
            // 
            // m_picProvider
            // 
            resources.ApplyResources(this.m_picProvider, "m_picProvider");
            this.m_picProvider.Name = "m_picProvider";
            this.m_picProvider.TabStop = false;
            // 
            // m_pnlFormLeft
            // 
            resources.ApplyResources(this.m_pnlFormLeft, "m_pnlFormLeft");
            this.m_pnlFormLeft.Name = "m_pnlFormLeft";
            // 
            // m_pnlFormRight
            // 
            resources.ApplyResources(this.m_pnlFormRight, "m_pnlFormRight");
            this.m_pnlFormRight.Name = "m_pnlFormRight";
            // 
            // m_pnlFormBottom
            // 
            this.m_pnlFormBottom.Controls.Add(this.m_DialogButtons);
            resources.ApplyResources(this.m_pnlFormBottom, "m_pnlFormBottom");
            this.m_pnlFormBottom.Name = "m_pnlFormBottom";
            // 
            // m_DialogButtons
            // 
            this.m_DialogButtons.Buttons = ((GalraNo.GaldaRel.UI.DialogButtons)((GalraNo.GaldaRel.UI.DialogButtons.OK | GalraNo.GaldaRel.UI.DialogButtons.Cancel)));
            resources.ApplyResources(this.m_DialogButtons, "m_DialogButtons");
            this.m_DialogButtons.Name = "m_DialogButtons";
            this.m_DialogButtons.SetFormDialogResult = true;
            // 
            // frmProviders
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.m_pnlFormFill);
            this.Controls.Add(this.m_pnlFormBottom);
            this.Controls.Add(this.m_pnlFormLeft);
            this.Controls.Add(this.m_pnlFormRight);
            this.Controls.Add(this.m_pnlFormTop);
            this.MaximizeBox = false;
            this.Name = "frmProviders";
            this.m_pnlFormFill.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxProviders)).EndInit();
            this.m_pnlFormTop.ResumeLayout(false);
            this.m_pnlFormTop.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.m_picProvider)).EndInit();
            this.m_pnlFormBottom.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.m_DialogButtons)).EndInit();
            this.ResumeLayout(false);

        }
        #endregion

        #endregion
    }
}
