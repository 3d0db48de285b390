/*
 * Shows a checkbox list in which the user picks several routing-policy targets, then returns them
 * as name/value pairs from GetSelectedItems. Setting MultiSearchType passes the type to the list
 * control and updates the icon, sub-caption and title. OnLoad applies these again, so they are set
 * even when the type was never assigned. UserSelectedItems and Buttons pass straight through to
 * the contained controls.
 */
namespace GalraNo.GaldaRel.UI
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;
    using GalraNo.Core.ExceptionHandling;
    using GalraNo.GaldaRel.Data;
    using GalraNo.GaldaRel.Core;
    using GalraNo.GaldaRel.UI.Properties;
    using GalraNo.GaldaRel.Contracts;

    internal class frmMultiSelectList : FormBase
    {
        private IContainer components;
        private Panel m_pnlFormFill;
        private ocxMultiSelectList m_ocxProviders;
        private Panel m_pnlFormTop;
        private Panel m_pnlFormLeft;
        private Panel m_pnlFormRight;
        private Panel m_pnlFormBottom;
        private PictureBox m_picProvider;
        private Label m_lblSubCaption;
        private ocxDialogButtons m_DialogButtons;

        /// <summary>
        /// Construct the dialog and instantiate the contained user controls
        /// </summary>
        public frmMultiSelectList()
        {
            this.InitializeComponent();
        }

        /// <summary>
        /// Defaults to OK | Cancel, and the button control is configured to set the form's
        /// DialogResult.
        /// </summary>
        internal DialogButtons Buttons
        {
            get
            {
                return m_DialogButtons.Buttons;
            }
            set
            {
                m_DialogButtons.Buttons = value;
            }
        }

        /// <summary>
        /// Returns the selected items as name/value pairs
        /// </summary>
        public NGWebNameValuePair[] GetSelectedItems()
        {
            return m_ocxProviders.SelectedItems;
        }

        /// <summary>
        /// Loads the image and captions based on the type of search we are doing
        /// </summary>
        private void LoadResImages()
        {
            // EPMResource and ProviderClasses get their own icon and captions; every other type
            // falls back to the provider wording and icon.
            switch (m_MultiSearchType)
            {
                case GaldaRelRoutingNodeTypes.EPMResource:
                    m_picProvider.Image = Resources.icoProvider.ToBitmap();
                    m_lblSubCaption.Text = "Select resource for the cancelation routing policy";
                    this.Text = "EPM Resource";
                    break;
                case GaldaRelRoutingNodeTypes.ProviderClasses:
                    m_picProvider.Image = Resources.ProviderClass16x16;
                    m_lblSubCaption.Text = "Select provider class for the routing policy";                    
                    this.Text = "Provider Class";
                    break;
                default:
                    m_lblSubCaption.Text = "Select providers for the routing policy";
                    this.Text = "Providers";
                    m_picProvider.Image = Resources.icoProvider.ToBitmap();
                    break;
            }
        }

        /// <summary>
        /// When MultiSearchType was never set, the field's default enum value selects the case.
        /// </summary>
        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            LoadResImages();
        }

        public GaldaRelRoutingNodeTypes MultiSearchType
        {
            get
            {
                return m_MultiSearchType;
            }
            set
            {
                // Stored first because both the list control setup and LoadResImages read this
                // field.
                m_MultiSearchType = value;
                
                // Initialize the ocx
                m_ocxProviders.MultiSearchType = m_MultiSearchType;

                LoadResImages();
            }
        }

        public GaldaRelRoutingNode[] UserSelectedItems
        {
            set 
            {
                // Write-only; the values go to the list control and no copy is kept here.
                m_ocxProviders.UserSelectedItems = value;
            }
        }

        private GaldaRelRoutingNodeTypes m_MultiSearchType;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Positions, sizes and texts are read from the resources of frmProviders, and the form's
        /// Name is set to that name too, so editing those resources changes this dialog.
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(frmProviders));
            this.m_pnlFormFill = new System.Windows.Forms.Panel();
            this.m_ocxProviders = new GalraNo.NextMD.UI.ocxMultiSelectList();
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
            this.m_lblSubCaption.Font = GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Header2_Font;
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
            this.m_DialogButtons.Buttons = GalraNo.GaldaRel.UI.DialogButtons.OK | GalraNo.GaldaRel.UI.DialogButtons.Cancel;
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
    }
}
