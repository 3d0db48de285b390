/*
 * Provides the signature dialog for pads driven through the AxesCapture ActiveX control, whose
 * initial state comes from this form's resources. Begin enables the other buttons and calls the
 * pad object's prepare and start steps. Clear calls Retry, and Done stops capture, stores the
 * bitmap, closes the device and closes the form. Every close passes through the same signature
 * check and confirmation that the other pad form uses.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using AxeSign3;


namespace GalraNo.Epm.Shared.ElectronicSignature
{
    public class EpadInkSigForm : ElectronicSignatureForm
    {
        public AxesCapture axesCapture1;
        public ElectronicSignatureBase _availableEpad;
        private IContainer components;

        public EpadInkSigForm(ElectronicSignatureBase sigPad)
        {
            _availableEpad = sigPad;
            InitializeComponent();
            CenterToScreen();
            // The buttons stay disabled until Begin, so Clear, Done and Cancel cannot reach the
            // pad before it has been prepared.
            btnCancel.Enabled = false;
            btnClear.Enabled = false;
            btnDone.Enabled = false;
        }

        private void btnBegin_Click_2(object sender, EventArgs e)
        {
            btnBegin.Enabled = false;
            btnCancel.Enabled = true;
            btnClear.Enabled = true;
            btnDone.Enabled = true;

            _availableEpad.PreparePadforCapture();
            _availableEpad.StartCapturing();
        }

        private void btnClear_Click_2(object sender, EventArgs e)
        {
            _availableEpad.Retry();
        }

        //Done button pressed
        private void btnDone_Click_2(object sender, EventArgs e)
        {
            // Capture is stopped before ReturnBitmap, and the device is closed only after the
            // bitmap has been taken.
            _availableEpad.StopSignatureCapture();
            _availableEpad.ReturnBitmap();
            _availableEpad.CloseDevice();
            Close();
        }

        private void btnCancel_Click_2(object sender, EventArgs e)
        {
            Close();
        }

        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            // Returning without setting e.Cancel lets the close go ahead. The close is cancelled
            // only when a signature exists and the user answers No.
            if (!_availableEpad.CheckForValidSignature())
            {
                _availableEpad.CloseDevice();
                return;
            }
            if (_availableEpad.CancelDialog())
            {
                _availableEpad.CloseDevice();
                e.Cancel = false;
                return;
            }
            e.Cancel = true;
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected void Dispose(bool disposing)
        {
            if (components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            var resources = new ComponentResourceManager(typeof (EpadInkSigForm));
            axesCapture1 = new AxesCapture();
            ((ISupportInitialize) axesCapture1).BeginInit();
            SuspendLayout();
            // 
            // btnBegin
            // 
            btnBegin.Click += btnBegin_Click_2;
            // 
            // btnClear
            // 
            btnClear.Click += btnClear_Click_2;
            // 
            // btnDone
            // 
            btnDone.Click += btnDone_Click_2;
            // 
            // btnCancel
            // 
            btnCancel.Click += btnCancel_Click_2;
            // 
            // axesCapture1
            // 
            axesCapture1.Enabled = true;
            axesCapture1.Location = new System.Drawing.Point(44, 25);
            axesCapture1.Name = "axesCapture1";
            axesCapture1.OcxState = ((System.Windows.Forms.AxHost.State) (resources.GetObject("axesCapture1.OcxState")));
            axesCapture1.Size = new System.Drawing.Size(530, 282);
            axesCapture1.TabIndex = 8;
            // 
            // EpadInkSigForm
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new System.Drawing.Size(631, 409);
            Controls.Add(axesCapture1);
            Name = "EpadInkSigForm";
            Text = "GalraNo EPM Electronic Signature";
            Controls.SetChildIndex(btnBegin, 0);
            Controls.SetChildIndex(btnClear, 0);
            Controls.SetChildIndex(btnDone, 0);
            Controls.SetChildIndex(btnCancel, 0);
            Controls.SetChildIndex(axesCapture1, 0);
            ((ISupportInitialize) axesCapture1).EndInit();
            ResumeLayout(false);
        }
    }
}
