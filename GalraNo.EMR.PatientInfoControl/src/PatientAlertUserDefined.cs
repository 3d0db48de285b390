/*
 * A patient-alert control that adds a 30-character free-text description, with a grey watermark
 * label over it, beside the base PatientAlert's chkMessageType checkbox. Typing non-blank text
 * checks the box and copies the trimmed text into EditedAlert.MessageDescription. Clearing the
 * text, or unchecking the box, empties the field and disables the box again. The watermark hides
 * when an empty field is entered or clicked, and it shows again when the field is left empty.
 * Without add permission, the field is disabled and its click, focus and watermark handlers are
 * detached after InitializeComponent wires them.
 */
namespace GalraNo.EMR.PatientInfoControl
{
    using System;
    using System.ComponentModel;
    using GalraNo.EMR.BusinessLogic;
    using System.Windows.Forms;
    using Infragistics.Win.UltraWinToolbars;
    using System.Drawing;

    public class PatientAlertUserDefined : PatientAlert
    {
        private System.ComponentModel.IContainer components;
        private TextBox txtUserDefinedAlertDesc;
        private Label lblUDwatermark;

        public PatientAlertUserDefined(AlertTypeModel myalerttype, AlertsSecurity mySecurity)
            : base(myalerttype, mySecurity)
        {
            InitializeComponent();
            // TextChanged stays attached here, so text set in code still drives the checkbox and
            // the description.
            if (mySecurity.AddPermission == false)
            {
                txtUserDefinedAlertDesc.Enabled = false;
                txtUserDefinedAlertDesc.Click -= new EventHandler(this.txtUserDefinedAlertDesc_Click);
                txtUserDefinedAlertDesc.Enter -= new EventHandler(this.txtUserDefinedAlertDesc_Enter);
                txtUserDefinedAlertDesc.Leave -= new EventHandler(this.txtUserDefinedAlertDesc_Leave);
                lblUDwatermark.Click -= new EventHandler(this.lblUDwatermark_Click);
            }
        }

        private void txtUserDefinedAlertDesc_TextChanged(object sender, EventArgs e)
        {
            if (txtUserDefinedAlertDesc.Text.Trim() != String.Empty)
            {
                chkMessageType.Enabled = true;
                chkMessageType.Checked = true;
                this.EditedAlert.MessageDescription = txtUserDefinedAlertDesc.Text.Trim();
            }
            else
            {
                // Unchecking raises chkMessageType_CheckedChanged, which empties the field. If the
                // box was checked and the text is whitespace only, this erases the spaces and
                // comes back to this branch.
                chkMessageType.Checked = false;
                chkMessageType.Enabled = false;
            }

        }

        private void txtUserDefinedAlertDesc_Leave(object sender, EventArgs e)
        {
            ResetCommentsWaterMark();
        }

        private void txtUserDefinedAlertDesc_Enter(object sender, EventArgs e)
        {
            ClearCommentsWaterMark();
        }

        private void ClearCommentsWaterMark()
        {
            if (txtUserDefinedAlertDesc.Text == string.Empty)
            {
                lblUDwatermark.Visible = false;
            }
        }

        private void ResetCommentsWaterMark()
        {
            if (txtUserDefinedAlertDesc.Text == string.Empty)
            {
                // The label follows the field's own visibility, so a hidden field never shows its
                // watermark. The label is then raised so it covers the empty field.
                lblUDwatermark.Visible = txtUserDefinedAlertDesc.Visible;
                this.txtUserDefinedAlertDesc.SendToBack();
                this.lblUDwatermark.BringToFront();
            }
        }

        private void txtUserDefinedAlertDesc_Click(object sender, EventArgs e)
        {
            ClearCommentsWaterMark();
            // Only a Label sender moves focus, because clicking the text box itself already gives
            // it focus.
            if (sender is System.Windows.Forms.Label)
            {
                this.txtUserDefinedAlertDesc.Focus();
            }
        }

        private void lblUDwatermark_Click(object sender, EventArgs e)
        {
            ClearCommentsWaterMark();
            this.txtUserDefinedAlertDesc.Focus();
        }

        private void chkMessageType_CheckedChanged(object sender, EventArgs e)
        {
            if (chkMessageType.Checked == false) 
            {
                // Clearing the text raises TextChanged, whose empty branch then disables the
                // checkbox.
                txtUserDefinedAlertDesc.Text = string.Empty;
            }
        }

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

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.txtUserDefinedAlertDesc = new System.Windows.Forms.TextBox();
            this.lblUDwatermark = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // chkMessageType
            // 
            this.chkMessageType.Enabled = false;
            this.chkMessageType.Size = new System.Drawing.Size(15, 14);
            this.chkMessageType.Text = "";
            this.chkMessageType.CheckedChanged += new System.EventHandler(this.chkMessageType_CheckedChanged);
            // 
            // txtUserDefinedAlertDesc
            // 
            this.txtUserDefinedAlertDesc.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.txtUserDefinedAlertDesc.Location = new System.Drawing.Point(18, 2);
            this.txtUserDefinedAlertDesc.MaxLength = 30;
            this.txtUserDefinedAlertDesc.Name = "txtUserDefinedAlertDesc";
            this.txtUserDefinedAlertDesc.Size = new System.Drawing.Size(181, 13);
            this.txtUserDefinedAlertDesc.TabIndex = 7;
            this.txtUserDefinedAlertDesc.Click += new System.EventHandler(this.txtUserDefinedAlertDesc_Click);
            this.txtUserDefinedAlertDesc.TextChanged += new System.EventHandler(this.txtUserDefinedAlertDesc_TextChanged);
            this.txtUserDefinedAlertDesc.Enter += new System.EventHandler(this.txtUserDefinedAlertDesc_Enter);
            this.txtUserDefinedAlertDesc.Leave += new System.EventHandler(this.txtUserDefinedAlertDesc_Leave);
            // 
            // lblUDwatermark
            // 
            this.lblUDwatermark.AutoSize = true;
            this.lblUDwatermark.BackColor = System.Drawing.Color.White;
            this.lblUDwatermark.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblUDwatermark.ForeColor = System.Drawing.Color.Gray;
            this.lblUDwatermark.Location = new System.Drawing.Point(18, 1);
            this.lblUDwatermark.Name = "lblUDwatermark";
            this.lblUDwatermark.Size = new System.Drawing.Size(105, 13);
            this.lblUDwatermark.TabIndex = 8;
            this.lblUDwatermark.Text = "Enter Additional Alert";
            this.lblUDwatermark.Click += new System.EventHandler(this.lblUDwatermark_Click);
            // 
            // PatientAlertUserDefined
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.lblUDwatermark);
            this.Controls.Add(this.txtUserDefinedAlertDesc);
            this.Name = "PatientAlertUserDefined";
            this.Size = new System.Drawing.Size(204,91);
            this.Controls.SetChildIndex(this.txtUserDefinedAlertDesc, 0);
            this.Controls.SetChildIndex(this.lblUDwatermark, 0);
            this.Controls.SetChildIndex(this.chkMessageType, 0);
            this.ResumeLayout(false);
            this.PerformLayout();

        }
    }
}
