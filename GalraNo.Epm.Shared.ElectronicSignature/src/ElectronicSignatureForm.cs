/*
 * Provides the base dialog layout shared by the pad forms: four protected buttons below a "Capture
 * Window" group box, in a fixed-border window. Its own click handlers are empty. Subclasses attach
 * further handlers to the same buttons in their InitializeComponent and place the pad control over
 * the group box area.
 */
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.Epm.Shared.ElectronicSignature
{
    public class ElectronicSignatureForm : Form
    {
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// Protected so that subclasses can enable, disable and wire these buttons.
        /// </summary>
        protected Button btnBegin;
        protected Button btnClear;
        protected Button btnDone;
        protected Button btnCancel;


        public ElectronicSignatureForm()
        {
            InitializeComponent();
        }




        /// <summary>
        /// The base constructor subscribes this handler before the subclass adds its own, so each
        /// click runs this empty handler first and then the subclass handler.
        /// </summary>
        public void btnBegin_Click(object sender, System.EventArgs e)
        {
         
        }

        public void btnCancel_Click(object sender, System.EventArgs e)
        {
            
        }

        public void btnClear_Click(object sender, System.EventArgs e)
        {
            
        }

        public void btnDone_Click(object sender, System.EventArgs e)
        {
           
        }

        public void CloseElectronicSignatureForm()
        {

        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected void Dispose(bool disposing)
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
            this.btnBegin = new System.Windows.Forms.Button();
            this.btnClear = new System.Windows.Forms.Button();
            this.btnDone = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.CaptureWindowGroupBox = new System.Windows.Forms.GroupBox();
            this.SuspendLayout();
            // 
            // btnBegin
            // 
            this.btnBegin.Location = new System.Drawing.Point(35, 321);
            this.btnBegin.Name = "btnBegin";
            this.btnBegin.Size = new System.Drawing.Size(115, 45);
            this.btnBegin.TabIndex = 3;
            this.btnBegin.Text = "Begin Capture";
            this.btnBegin.UseVisualStyleBackColor = true;
            this.btnBegin.Click += new System.EventHandler(this.btnBegin_Click);
            // 
            // btnClear
            // 
            this.btnClear.Location = new System.Drawing.Point(179, 321);
            this.btnClear.Name = "btnClear";
            this.btnClear.Size = new System.Drawing.Size(115, 45);
            this.btnClear.TabIndex = 4;
            this.btnClear.Text = "Clear/Restart";
            this.btnClear.UseVisualStyleBackColor = true;
            this.btnClear.Click += new System.EventHandler(this.btnClear_Click);
            // 
            // btnDone
            // 
            this.btnDone.Location = new System.Drawing.Point(325, 321);
            this.btnDone.Name = "btnDone";
            this.btnDone.Size = new System.Drawing.Size(115, 45);
            this.btnDone.TabIndex = 5;
            this.btnDone.Text = "Done";
            this.btnDone.UseVisualStyleBackColor = true;
            this.btnDone.Click += new System.EventHandler(this.btnDone_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Location = new System.Drawing.Point(469, 321);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(112, 45);
            this.btnCancel.TabIndex = 6;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // CaptureWindowGroupBox
            // 
            this.CaptureWindowGroupBox.Location = new System.Drawing.Point(38, 6);
            this.CaptureWindowGroupBox.Name = "CaptureWindowGroupBox";
            this.CaptureWindowGroupBox.Size = new System.Drawing.Size(542, 307);
            this.CaptureWindowGroupBox.TabIndex = 7;
            this.CaptureWindowGroupBox.TabStop = false;
            this.CaptureWindowGroupBox.Text = "Capture Window";
            // 
            // ElectronicSignatureForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(631, 409);
            this.Controls.Add(this.CaptureWindowGroupBox);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnDone);
            this.Controls.Add(this.btnClear);
            this.Controls.Add(this.btnBegin);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Name = "ElectronicSignatureForm";
            this.Text = "Sign Document";
            this.ResumeLayout(false);

        }

        private GroupBox CaptureWindowGroupBox;
    }
}
