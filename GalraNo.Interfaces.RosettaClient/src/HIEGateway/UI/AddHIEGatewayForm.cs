/*
 * Small modal dialog that asks for the HIE Gateway administration URL, prefilled from the current
 * Rosetta environment. On OK the edited text is stored in SelectedURL and the dialog returns
 * DialogResult.OK.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinEditors;
using GalraNo.Interfaces.MRI;

namespace GalraNo.Interfaces.RosettaClient.HIEGateway.UI
{
    public partial class AddHIEGatewayForm : Form
    {
        private IContainer components;
        private Label label1;
        private UltraTextEditor locationTextBox;
        private UltraButton cancelButton;
        private UltraButton okButton;

        public AddHIEGatewayForm()
        {
            InitializeComponent();
            // Must come after InitializeComponent, which creates the text box being filled.
            this.SetDefaultValues();
        }
        private void SetDefaultValues()
        {
            this.locationTextBox.Text = this.GetDefaultHIEGatewayURL();
        }

        private void okButton_Click(object sender, EventArgs e)
        {
            // Enter also lands here through AcceptButton. Cancel closes through its own
            // DialogResult without reaching this handler, so SelectedURL then keeps its previous
            // value, which is null on a new form.
            this.SelectedURL = this.locationTextBox.Text;
            this.DialogResult = DialogResult.OK;
            this.Close();
        }

        public String SelectedURL { get; set; }

        private String GetDefaultHIEGatewayURL()
        {
            string url = CurrentRosettaEnvironment.Instance.HieEnvironment.HieAdministrationUrl;

            return url;
        }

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
            ComponentResourceManager resources = new ComponentResourceManager(typeof(AddHIEGatewayForm));
            this.label1 = new Label();
            this.locationTextBox = new UltraTextEditor();
            this.cancelButton = new UltraButton();
            this.okButton = new UltraButton();
            ((ISupportInitialize)(this.locationTextBox)).BeginInit();
            this.SuspendLayout();
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new Point(12, 9);
            this.label1.Name = "label1";
            this.label1.Size = new Size(370, 20);
            this.label1.TabIndex = 0;
            this.label1.Text = "Please enter the HIE Gateway Administration URL:";
            // 
            // locationTextBox
            // 
            this.locationTextBox.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.locationTextBox.Location = new Point(15, 38);
            this.locationTextBox.Name = "locationTextBox";
            this.locationTextBox.Size = new Size(410, 27);
            this.locationTextBox.TabIndex = 1;
            // 
            // cancelButton
            // 
            this.cancelButton.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.cancelButton.ButtonStyle = UIElementButtonStyle.Office2007RibbonButton;
            this.cancelButton.DialogResult = DialogResult.Cancel;
            this.cancelButton.Location = new Point(350, 81);
            this.cancelButton.Name = "cancelButton";
            this.cancelButton.Size = new Size(75, 23);
            this.cancelButton.TabIndex = 4;
            this.cancelButton.Text = "Cancel";
            // 
            // okButton
            // 
            this.okButton.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.okButton.ButtonStyle = UIElementButtonStyle.Office2007RibbonButton;
            this.okButton.Location = new Point(269, 81);
            this.okButton.Name = "okButton";
            this.okButton.Size = new Size(75, 23);
            this.okButton.TabIndex = 3;
            this.okButton.Text = "OK";
            this.okButton.Click += new EventHandler(this.okButton_Click);
            // 
            // AddHIEGatewayForm
            // 
            this.AcceptButton = this.okButton;
            this.AutoScaleMode = AutoScaleMode.Inherit;
            this.CancelButton = this.cancelButton;
            this.ClientSize = new Size(437, 116);
            this.Controls.Add(this.okButton);
            this.Controls.Add(this.cancelButton);
            this.Controls.Add(this.locationTextBox);
            this.Controls.Add(this.label1);
            this.Font = new Font("Century Gothic", 9F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.Icon = ((Icon)(resources.GetObject("$this.Icon")));
            this.Name = "AddHIEGatewayForm";
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "Select HIE Admin URL";
            ((ISupportInitialize)(this.locationTextBox)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
