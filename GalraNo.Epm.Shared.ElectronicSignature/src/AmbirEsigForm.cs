/*
 * Runs a signature dialog for an STPad device, delegating all pad work to the
 * ElectronicSignatureBase passed in, which here is the AmbirEsignature that created it. Begin
 * enables the other buttons and asks the pad object to prepare and then start capture. Clear calls
 * Retry, and Done stores the bitmap through ReturnBitmap, closes the device and closes the form.
 * Presses on the pad's own hotspots are mapped to the same three handlers using ids that the pad
 * object writes into the public id fields. Every close, whether from a button or the window frame,
 * goes through OnFormClosing's signature check and confirmation.
 */
using System;
using System.Windows.Forms;
using signotec.STPadLibNet;

namespace GalraNo.Epm.Shared.ElectronicSignature
{
	public class AmbirEsigForm : ElectronicSignatureForm
	{
		public STPadLibControl StPadLibControl;

		/// <summary>
		/// Each id stays -1 until PreparePadforCapture stores the id returned when it adds the
		/// cancel, retry or confirm hotspot; SensorHotSpotPressed compares against these values.
		/// </summary>
		public int nButtonCancelId = -1;
		public int nButtonRetryId = -1;
		public int nButtonConfirmId = -1;
		public ElectronicSignatureBase AvailableEpad;
		private System.ComponentModel.IContainer components;

		public AmbirEsigForm(ElectronicSignatureBase sigPad)
		{
			AvailableEpad = sigPad;
			InitializeComponent();
			CenterToScreen();
			//Buttons are disabled until capture is ready to start from Ambir Pad
			btnCancel.Enabled = false;
			btnClear.Enabled = false;
			btnDone.Enabled = false;
		}

		protected void btnBegin_Click_1(object sender, EventArgs e)
		{
			btnBegin.Enabled = false;
			btnCancel.Enabled = true;
			btnClear.Enabled = true;
			btnDone.Enabled = true;

			// Preparing must come first: it opens the device, sets the sign area and display
			// image, and registers the hotspots that capture relies on.
			AvailableEpad.PreparePadforCapture();
			AvailableEpad.StartCapturing();
		}

		protected void btnClear_Click_1(object sender, EventArgs e)
		{
			AvailableEpad.Retry();
		}

		protected void btnDone_Click_1(object sender, EventArgs e)
		{
			//save bitmap and close form
			AvailableEpad.ReturnBitmap();
			AvailableEpad.CloseDevice();
			Close();
		}

		protected void btnCancel_Click_1(object sender, EventArgs e)
		{
			Close();
		}

		/// <summary>
		/// When there is no valid signature, the device is closed and the close proceeds with
		/// e.Cancel untouched. When there is one, the user is asked; Yes closes the device and
		/// allows the close, and No cancels it so the form stays open.
		/// </summary>
		protected override void OnFormClosing(FormClosingEventArgs e)
		{
			if (!AvailableEpad.CheckForValidSignature())
			{
				AvailableEpad.CloseDevice();
				return;
			}
			if (AvailableEpad.CancelDialog())
			{
				AvailableEpad.CloseDevice();
				e.Cancel = false;
				return;
			}
			e.Cancel = true;
		}

		private void StPadLibControl_SensorHotSpotPressed(object sender, SensorHotSpotPressedEventArgs e)
		{
			// The library event is forwarded through Invoke, which waits until the handler has run
			// on the form's thread, because the handlers enable buttons and close the form.
			var eventHandler = new SensorHotSpotPressedEventHandler(SensorHotSpotPressed);
			Invoke(eventHandler, new[] {sender, e});
		}

		private void SensorHotSpotPressed(object sender, SensorHotSpotPressedEventArgs e)
		{
			// The ids are tested separately rather than with else-if, so a hotspot id that equals
			// more than one field triggers each matching handler in turn.
			if (e.hotSpotId == nButtonCancelId)
			{
				btnCancel_Click_1(sender, EventArgs.Empty);
			}
			if (e.hotSpotId == nButtonRetryId)
			{
				btnClear_Click_1(sender, EventArgs.Empty);
			}
			if (e.hotSpotId == nButtonConfirmId)
			{
				btnDone_Click_1(sender, EventArgs.Empty);
			}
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
			this.StPadLibControl = new signotec.STPadLibNet.STPadLibControl();
			this.SuspendLayout();
			// 
			// btnBegin
			// 
			this.btnBegin.Click += new System.EventHandler(this.btnBegin_Click_1);
			// 
			// btnClear
			// 
			this.btnClear.Click += new System.EventHandler(this.btnClear_Click_1);
			// 
			// btnDone
			// 
			this.btnDone.Click += new System.EventHandler(this.btnDone_Click_1);
			// 
			// btnCancel
			// 
			this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click_1);
			// 
			// StPadLibControl
			// 
			this.StPadLibControl.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.StPadLibControl.AutoScrollMargin = new System.Drawing.Size(0, 0);
			this.StPadLibControl.AutoScrollMinSize = new System.Drawing.Size(0, 0);
			this.StPadLibControl.ControlAppName = "signoPAD-API Demo";
			this.StPadLibControl.ControlBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
			this.StPadLibControl.ControlMirrorDisplay = signotec.STPadLibNet.MirrorMode.MIRROR_ON;
			this.StPadLibControl.ControlPenColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(0)))), ((int)(((byte)(255)))));
			this.StPadLibControl.ControlPenWidth = 0;
			this.StPadLibControl.ControlRectColor = System.Drawing.Color.FromArgb(((int)(((byte)(238)))), ((int)(((byte)(121)))), ((int)(((byte)(0)))));
			this.StPadLibControl.DeviceLedDefaultFlag = true;
			this.StPadLibControl.DisplayScrollSpeed = 100;
			this.StPadLibControl.Location = new System.Drawing.Point(44, 25);
			this.StPadLibControl.Name = "StPadLibControl";
			this.StPadLibControl.Size = new System.Drawing.Size(530, 282);
			this.StPadLibControl.TabIndex = 8;
			this.StPadLibControl.SensorHotSpotPressed += new signotec.STPadLibNet.SensorHotSpotPressedEventHandler(this.StPadLibControl_SensorHotSpotPressed);
			// 
			// AmbirEsigForm
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(631, 409);
			this.Controls.Add(this.StPadLibControl);
			this.Name = "AmbirEsigForm";
			this.Text = "GalraNo EPM Electronic Signature";
			this.Controls.SetChildIndex(this.btnBegin, 0);
			this.Controls.SetChildIndex(this.btnClear, 0);
			this.Controls.SetChildIndex(this.btnDone, 0);
			this.Controls.SetChildIndex(this.btnCancel, 0);
			this.Controls.SetChildIndex(this.StPadLibControl, 0);
			this.ResumeLayout(false);

		}
	}
}
