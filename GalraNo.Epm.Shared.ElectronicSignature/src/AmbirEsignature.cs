/*
 * Implements the pad contract for STPad devices through one static STPadLib shared by every
 * instance. ShowESigForm builds an AmbirEsigForm that holds this object, shows it modally, and
 * returns whatever ReturnBitmap left in CapturedSignature. The form's buttons and hotspots call
 * back into PreparePadforCapture, StartCapturing, Retry, ReturnBitmap and CloseDevice on this
 * object. The signature image is cached in _signatureBitmap by CheckForValidSignature and cleared
 * by Retry, ReturnBitmap and CloseDevice. STPadException errors are mostly shown in a message box
 * rather than thrown.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using signotec.STPadLibNet;

namespace GalraNo.Epm.Shared.ElectronicSignature
{
	internal class AmbirEsignature : ElectronicSignatureBase
	{
        private AmbirEsigForm _form;
        private Bitmap _signatureBitmap;
        private Bitmap CapturedSignature;
        /// <summary>
        /// The model selects the display image and a scale of 1 or 2 that multiplies every
        /// sign-area and hotspot coordinate.
        /// </summary>
        private readonly sigPadModel _padModel;
        private int _displayScale;
        public Bitmap _displayImage;
	    /// <summary>
	    /// Static, so all instances and all showings of the form share one library object and
	    /// device 0.
	    /// </summary>
	    private static readonly STPadLib _stPad = new STPadLib();

		//Constructor, takes sigPad model number to give correct hotspot demensions
		public AmbirEsignature(sigPadModel padModel)
		{
			_padModel = padModel;
		}

		/// <summary>
		/// Blocks until the window closes. Returns what ReturnBitmap stored, or null if it stored
		/// none in this showing.
		/// </summary>
		public override Bitmap ShowESigForm()
		{
			CapturedSignature = null;
			_form = new AmbirEsigForm(this);
			_form.ShowDialog();
			_form.Dispose();
			return CapturedSignature;
		}

		//Sets the pad to capture mode
		internal override void PreparePadforCapture()
		{
			//Switch case to set size variables for hotspots
			switch (_padModel)
			{
				case sigPadModel.ambir110:
					//Sets the display image to a Default Pad image
					_displayImage = Properties.Resources.DefaultBitmap_sigma;
					_displayScale = 1;
					break;
				case sigPadModel.ambir200:
					var imageLocation = Properties.Resources.ResourceManager.GetObject("Pad_Display_Image");

                         _displayImage = (Bitmap)imageLocation;
					_displayScale = 2;
					break;
			}
			try
			{
				_stPad.DeviceOpen(0);
				// The second argument is 50 times the scale: 50 on the ambir110 and 100 on the
				// ambir200. The remaining arguments are passed as 0.
				_stPad.SensorSetSignRect(0, (50*_displayScale), 0, 0);
				_stPad.DisplaySetImage(1, 1, _displayImage);

				int hotSpotId = 0;
				//cancel hot spot
				hotSpotId = _stPad.SensorAddHotSpot((12*_displayScale), (9*_displayScale), (85*_displayScale), (33*_displayScale));
				// The returned ids are written into the form so that its hotspot handler can tell
				// which area was pressed; this requires _form to be set by ShowESigForm first.
				_form.nButtonCancelId = hotSpotId;
				//clear hotspot
                hotSpotId = _stPad.SensorAddHotSpot(_stPad.DisplayWidth - (203 * _displayScale), (9 * _displayScale), (85 * _displayScale), (33 * _displayScale));
				_form.nButtonRetryId = hotSpotId;
				//confirm hotspot
                hotSpotId = _stPad.SensorAddHotSpot(_stPad.DisplayWidth - (98 * _displayScale), (9 * _displayScale), (85 * _displayScale), (33 * _displayScale));
				_form.nButtonConfirmId = hotSpotId;

			}
			catch (STPadException e)
			{
				MessageBox.Show(e.Message);
			}
		}

		//Starts to capture
		internal override bool StartCapturing()
		{
			try
			{
				_stPad.SignatureStart();
				// The shared library object is attached to the form's control, and the pen colour
				// is set to black, replacing the colour set in the designer.
				_form.StPadLibControl.ControlSetSTPadLib(_stPad);
				_form.StPadLibControl.ControlPenColor = Color.Black;
				_form.StPadLibControl.Visible = true;

			}
			catch (STPadException ex)
			{
				MessageBox.Show(ex.Message);
				// On failure the device is closed and whichever form is active is closed. The
				// method still returns true.
				_stPad.DeviceClose(0);
				Form.ActiveForm.Close();
			}
			return true;
		}

		//Stop Capturing
		internal override void StopSignatureCapture()
		{
			try
			{
				_stPad.SignatureStop();
			}
			catch (STPadException ex)
			{
				MessageBox.Show(ex.Message);
			}
		}

		//Pressed Retry button calls this function and repeats capture cycle
		internal override void Retry()
		{
			try
			{
				_stPad.SignatureRetry();
				//resets bitmap value
				_signatureBitmap = null;
			}
			catch (STPadException ex)
			{
				MessageBox.Show(ex.Message);
			}

		}

		internal override void Cancel()
		{
			// Same decision as the form's OnFormClosing, except that when the user declines, the
			// form is refocused rather than a close being cancelled.
			if (!CheckForValidSignature())
			{
				CloseDevice();
				_form.Close();
				return;
			}
			if (CancelDialog())
			{
				CloseDevice();
				_form.Close();
				return;
			}
			_form.Focus();
		}

		//Custom cancel dialog box
		internal override bool CancelDialog()
		{
			DialogResult dr =
				MessageBox.Show("Captured Signature Will Not Be Saved." + Environment.NewLine +
								"Are You Sure You Want To Close Window?", "Cancel Signature Process",
				                MessageBoxButtons.YesNo);
			if (dr == DialogResult.Yes)
			{
				return true;
			}
			return false;
		}

		//Close the Ambir Pad
		internal override void CloseDevice()
		{
			try
			{
				_stPad.DeviceClose(0);
				// Because this line is inside the try, the cached bitmap is kept if DeviceClose
				// throws.
				_signatureBitmap = null;
			}
			catch (STPadException)
			{
			}
		}

		//Checks if there is a valid signature
		internal override bool CheckForValidSignature()
		{
			// Once a bitmap is cached, later calls return true without touching the pad.
			if (_signatureBitmap == null)
			{
				try
				{
					int signaturesignatureSize;
					int signatureWidth = 0;
					int signatureX = 0;
					int signatureY = 0;
					signaturesignatureSize = _stPad.SignatureStop();
					_signatureBitmap = _stPad.SignatureSaveAsStreamEx(300, 0, 0, 0, (ValueType)Color.Black,
					                                                  SignatureImageFlag.SIG_IMAGE_NONE);
					float sampleRateRate = 0;
					SampleRate sampleRate = _stPad.SensorGetSampleRateMode();
					switch (sampleRate)
					{
						case SampleRate.SAMPLE_RATE_125:
							sampleRateRate = 125;
							break;
						case SampleRate.SAMPLE_RATE_250:
							sampleRateRate = 250;
							break;

						case SampleRate.SAMPLE_RATE_500:
							sampleRateRate = 500;
							break;
					}
					// The stop result is divided by the sample rate and must exceed 0.2. At 250, a
					// result of 60 gives 0.24 and passes, while 50 gives exactly 0.2 and fails. A
					// rate mode outside the three listed leaves the divisor at 0, so any positive
					// result becomes infinity and passes.
					if (signaturesignatureSize/(sampleRateRate) > .2)
					{
						int retryCounter = 0;
						_stPad.SignatureGetBounds(ref retryCounter, ref signatureY, ref signatureX, ref signatureWidth,
						                          SignatureBoundsOption.SIG_SET_NONE);
						return true;
					}
					return false;
				}
				catch (STPadException)
				{
					return false;
				}
			}
			else
			{
				return true;
			}
		}

		internal override Bitmap ReturnBitmap()
		{
			// On success, the cached bitmap is moved into CapturedSignature and the cache is
			// cleared. On failure, CapturedSignature is left as it was, which is null in a fresh
			// showing.
			if (CheckForValidSignature())
			{
				CapturedSignature = _signatureBitmap;
				_signatureBitmap = null;
				return CapturedSignature;
			}
			MessageBox.Show("No Signature Was Saved", "GalraNo");
			return CapturedSignature;
		}
	}
}
