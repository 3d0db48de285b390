/*
 * Drives a signature pad through the axSTPadCapt1 control inside a modal form: it finds attached
 * pads, opens one, shows a terms text with touch hotspots, captures a signature, checks it and
 * renders it to image bytes. IsConnected enumerates pads and selects the first. Sign then opens
 * the selected device and shows the form, whose Load event starts the terms step; pad hotspots and
 * toolbar buttons then drive the later steps through shared handlers. m_nProcessState, the stored
 * hotspot ids and SignatureConfirmed are shared by these handlers and decide what Confirm does and
 * what Sign returns. Device calls return negative codes on failure; GetError reports them and also
 * clears SignatureConfirmed.
 */
using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using GalraNo.EvdeVo.Properties;
using ESig;
using static GalraNo.ESig;
using System.Drawing;
using GalraNo.Utilities;
using System.IO;

namespace GalraNo.EvdeVo
{
	public class AmbirForm : BaseForm
	{
		/// <summary>
		/// GetHbitmap creates a GDI bitmap that the caller owns. Each hbitmap handed to
		/// DisplaySetImage is released through this right after the call, whether or not the call
		/// failed.
		/// </summary>
		[DllImport("gdi32.dll")]
		public static extern bool DeleteObject(IntPtr hObject);

		#region Variables

		/// <summary>
		/// Terms text shown on the pad before signing. If it is null or whitespace, ShowDisclaimer
		/// goes straight on to capture.
		/// </summary>
		public string Disclaimer { get; set; }
		/// <summary>
		/// True from a successful DeviceOpen until close or disconnect. While it is false,
		/// ConfigDisplayPen and SetTarget return 0 without touching the pad.
		/// </summary>
		private bool m_bOpenFlag = false;
		/// <summary>
		/// Pad model code filled by DeviceGetInfo when a list entry is selected. It chooses the
		/// layouts, the font height and the hotspot scale factor.
		/// </summary>
		private int m_nPadType = 0;
		/// <summary>
		/// Decides what Confirm does: in kTerms it starts capture, and in any other state it
		/// confirms the captured signature.
		/// </summary>
		private processState m_nProcessState = processState.kStart;
		/// <summary>
		/// Value that Sign returns. It is set true when capture starts and recomputed from the
		/// point count on confirm or stop. Every GetError call and CancelProcess set it false.
		/// </summary>
		public bool SignatureConfirmed;
		
		/// <summary>
		/// The toolbar button text is compared against START to tell idle (Start) mode from active
		/// (Cancel) mode in StartCancel and FormClosing.
		/// </summary>
		public const string START = "Start";
		public const string CANCEL = "Cancel";
		ESig.MultiControlType _viewerType = ESig.MultiControlType.No_Control;
        /// <summary>
        /// Set by Sign to "Signed By: " followed by the signer.
        /// </summary>
        public string SignText = string.Empty;

		/// <summary>
		/// True while the constructor runs, so SetFont leaves the pad alone before any device can
		/// be open.
		/// </summary>
		private bool m_bInitFlag = true;
		
		/// <summary>
		/// Store id loaded onto the signing target after both the disclaimer screen and the signing
		/// screen are built.
		/// </summary>
		const int DEFAULT_STORE_ID_OVERLAY = 1;
	
		/// <summary>
		/// Target numbers passed to SetTarget. In the DTU1031 layout TARGET_BMP receives the
		/// finished overlay store; TARGET_LCD takes visible text and images; TARGET_SIGNING takes
		/// store 1.
		/// </summary>
		const int TARGET_BMP = 2;
		const int TARGET_SIGNING = 0;
		const int TARGET_LCD = 1;
		/// <summary>
		/// Store ids that SetTarget returns for the signing and overlay screens. OpenDevice sets
		/// them to -1, and the first non-negative result replaces that so later runs pass the same
		/// id.
		/// </summary>
		private int m_nStoreIdSigning = -1;
		private int m_nStoreIdOverlay = -1;

		/// <summary>
		/// Hotspot ids returned by SensorAddHotSpot. A value of -1 means no such hotspot, so no
		/// press event can match it. ClearHotSpots and OpenDevice reset them.
		/// </summary>
		private int m_nButtonCancelId = -1;
		private int m_nButtonRetryId = -1;
		private int m_nButtonConfirmId = -1;

		private System.ComponentModel.IContainer components;
		/// <summary>
		/// Every pad operation goes through this control, and it raises the hotspot, disconnect and
		/// timeout events handled below.
		/// </summary>
		private AxSTPadCaptLib.AxSTPadCapt axSTPadCapt1;
		private System.Windows.Forms.Button ButtonDevCount;
		private System.Windows.Forms.ListBox ListOfDevices;
		private System.Windows.Forms.Button ButtonOpenClose;
		private System.Windows.Forms.PictureBox ImagePad;
		private System.Windows.Forms.PictureBox ImageLcd;
		private System.Windows.Forms.OpenFileDialog DialogOpen;
		private System.Windows.Forms.ColorDialog DialogColor;
		private System.Windows.Forms.Button ButtonSearchConfig;
		private System.Windows.Forms.Label LabelSearchConfig;
		private System.Windows.Forms.GroupBox grOptions;
		private System.Windows.Forms.Label LabelPort;
		private System.Windows.Forms.PictureBox ImageLed;
		private System.Windows.Forms.ToolStrip toolStrip1;
		private System.Windows.Forms.ToolStripButton ButtonStartCancel;
		private System.Windows.Forms.ToolStripButton ButtonRetry;
		private System.Windows.Forms.ToolStripButton ButtonStop;
		private System.Windows.Forms.ToolStripButton ButtonClearDisplay;
		private System.Windows.Forms.ToolStripButton ButtonConfirm;
		private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
		private System.Windows.Forms.ToolStripButton btnOptions;
		private System.Windows.Forms.ImageList imageList1;

		#endregion

        private void ShowDebug(string message)
        {
        }

        /// <summary>
        /// Holds the chosen port search settings: m_strSearchList is handed to DeviceSetComPort and
        /// m_nCount is the number of ports selected.
        /// </summary>
        private SearchConfig searchConfig = new SearchConfig();

		#region Constructor

		/// <summary>
		/// Builds the controls, then rescales the font when the screen is not at 96 DPI. At 120 DPI
		/// the 8.25 point font becomes 8.25 × 96 / 120 = 6.6 points. m_bInitFlag stays true until
		/// this is done.
		/// </summary>
		public AmbirForm(MultiControlType viewerType)
		{
			try
			{
                ShowDebug("Ambir constructor");

				//
				// Erforderlich für die Windows Form-Designerunterstützung
				//
				m_bInitFlag = true;

				InitializeComponent();

				Graphics currentGraphics = this.CreateGraphics();
				if (currentGraphics.DpiX != 96)
				{
					this.Font = new Font(this.Font.FontFamily, this.Font.Size * 96 / currentGraphics.DpiX, this.Font.Style, this.Font.Unit, this.Font.GdiCharSet, this.Font.GdiVerticalFont);
				}
				currentGraphics.Dispose();

				FontFamily[] tempFontFamilies = FontFamily.Families;

				m_bInitFlag = false;

				// The options button starts unchecked, so this sizes the form to the pad picture
				// alone (514 x 487) and hides the options group.
				btnOptions_Click(null, null);
			
				ButtonStartCancel.Image = imageList1.Images[(int)EnumImages.start];
				_viewerType = viewerType;
			}
			catch (Exception ee)
			{
				CatchHandler(ee, "AmbirForm");
			}
		}

		#endregion

		#region Methods

		/// <summary>
		/// Shows the method name with the exception text, then rethrows, so the exception keeps
		/// propagating. When handlers nest, as OpenDevice inside ButtonOpenClose_Click does, each
		/// level shows its own box as the exception passes up.
		/// </summary>
		private void CatchHandler(Exception e, string methodName)
		{
			System.Windows.Forms.MessageBox.Show(methodName + " " + e);
            throw e;
		}

		#endregion
		
		#region Configuration

		/// <summary>
		/// Counts attached pads and rebuilds the device list from that count.
		/// </summary>
		private void ButtonDevCount_Click(object sender, EventArgs e)
		{
			try
			{
				this.Cursor = Cursors.WaitCursor;

				int i = axSTPadCapt1.DeviceGetCount();
				if (i < 0)
				{
					GetError(i);
					return;
				}

				// Only a count of zero reaches here, since negative codes returned above. The
				// configured search ports are applied, and the count is taken again only if
				// applying them did not fail.
				if(i <= 0)
				{
					searchConfig.SetDeviceList();
					int error = axSTPadCapt1.DeviceSetComPort(searchConfig.m_strSearchList);
					if(error >= 0) i = axSTPadCapt1.DeviceGetCount();
				}

				// The list is cleared only after a successful count, so after a count error the
				// old entries stay.
				ListOfDevices.Items.Clear();

				// With no pad found, every capture control is disabled and the welcome picture is
				// shown.
				if(i <= 0)
				{
					ListOfDevices.Items.Add("No Devices");
					ListOfDevices.Items.Add("detected");
					ListOfDevices.Enabled = false;
					ButtonOpenClose.Text = "Open";
					ButtonOpenClose.Enabled = false;
					ButtonClearDisplay.Enabled = false;
					ButtonStartCancel.Enabled = false;
					ButtonRetry.Enabled = false;
					ButtonStop.Enabled = false;
					ButtonConfirm.Enabled = false;
					ImagePad.Image = Resources.Welcome;
					ImagePad.Visible = true;
					ImageLed.Visible = false;
					ImageLcd.Visible = false;
					axSTPadCapt1.Visible = false;
				}
				else
				{
					// Entries read "Device 1" to "Device N"; IsConnected relies on the exact text
					// of the first entry.
					for(int index = 0; index < i; index++)
					{
						string deviceName = String.Format("Device {0}", index + 1);
						ListOfDevices.Items.Add(deviceName);
					}

					ListOfDevices.Enabled = true;
					if (i > 0)
					{
						// Selecting the first entry fires ListOfDevices_SelectedIndexChanged,
						// which reads the pad type and sets the open button to "Open Device 1".
						ListOfDevices.SetSelected(0, true);
					}
				}

				this.Cursor = Cursors.Default;
			}
			catch (Exception ee)
			{
				CatchHandler(ee, "ButtonDevCount_Click");
			}
		}

		/// <summary>
		/// Lets the user choose search ports, lists the chosen kinds in the label and pushes the
		/// ports to the control. When every chosen port is configured, it re-enumerates and opens
		/// the first pad.
		/// </summary>
		private void ButtonSearchConfig_Click(object sender, EventArgs e)
		{
			try
			{
				searchConfig.ShowDialog();
				
				LabelSearchConfig.Text = "\"Get Devices\" searches for:";

				if(searchConfig.CheckBoxHID.Checked) LabelSearchConfig.Text += "\n- HID Devices";
				if(searchConfig.CheckBoxSerial.Checked) LabelSearchConfig.Text += "\n- Serial Devices";
				if(searchConfig.CheckBoxIP1.Checked || searchConfig.CheckBoxIP2.Checked || searchConfig.CheckBoxIP3.Checked || searchConfig.CheckBoxIP4.Checked)
					LabelSearchConfig.Text += "\n- HID over IP Devices";

				int i = axSTPadCapt1.DeviceSetComPort(searchConfig.m_strSearchList);
				if (i < 0)
				{
					GetError(i);
					return;
				}

				
				// DeviceSetComPort returns how many ports it configured. For example, 3 selected
				// and 2 configured shows the warning and skips enumeration.
				if(i != searchConfig.m_nCount)
				{
					System.Windows.Forms.MessageBox.Show(String.Format("{0} ports have been selected but only {1} ports could be configured!", searchConfig.m_nCount, i));;
				}
				else
				{
					ButtonDevCount_Click(null, null);
					if (ListOfDevices.SelectedIndex > -1)
					{
						// ButtonOpenClose_Click opens only when its text is "Open Device N" for
						// the current selection, which the selection handler has just written.
						ButtonOpenClose_Click(null, null);
					}
				}
			}
			catch (Exception ee)
			{
				CatchHandler(ee, "ButtonSearchConfig_Click");
			}
		}

		/// <summary>
		/// Reads model and connection data for the selected pad and positions the pad picture, the
		/// LED and the control to match that model.
		/// </summary>
		private void ListOfDevices_SelectedIndexChanged(object sender, EventArgs e)
		{
			try
			{
				string str = "";
				// Fills m_nPadType, which SetFont, ShowDisclaimer, StartDefaultCapturing and
				// CloseDevice later branch on.
				int i = axSTPadCapt1.DeviceGetInfo(ref str, ref m_nPadType, ListOfDevices.SelectedIndex);
				if (i < 0)
				{
					GetError(i);
					return;
				}

				switch (m_nPadType)
				{
					case (int)PadType.DTU1031:
					case (int)PadType.DTU1031_USB:
							ImagePad.Image = Resources.Omega;
							ImagePad.Visible = true;
							ImageLed.Location = new System.Drawing.Point(111, 419);
							ImageLed.Visible = true;
							ImageLcd.Image = Resources.Logo_omega;
							ImageLcd.Location = new Point(97, 123);
							ImageLcd.Size = new Size(344, 258);
							axSTPadCapt1.Location = new System.Drawing.Point(97, 123);
							axSTPadCapt1.Size = new Size(344, 258);
							break;
					case (int)PadType.Alpha:
					case (int)PadType.Alpha_USB:
							ImagePad.Image = Resources.sigma;
							ImagePad.Visible = true;
							ImageLed.Location = new System.Drawing.Point(115, 345);
							ImageLed.Visible = true;
							ImageLcd.Image = Resources.Logo_sigma;
							ImageLcd.Location = new Point(109, 132);
							ImageLcd.Size = new Size(320, 160);
							axSTPadCapt1.Location = new Point(109, 132);
							axSTPadCapt1.Size = new Size(320, 160);
							break;
					// Unknown models get the 320x160 layout without a pad picture.
					default:
							ImagePad.Visible = false;
							ImageLed.Visible = false;
							ImageLcd.Image = Resources.Logo_sigma;
							ImageLcd.Location = new Point(109, 132);
							ImageLcd.Size = new Size(320, 160);
							axSTPadCapt1.Location = new Point(109, 132);
							axSTPadCapt1.Size = new Size(320, 160);
							break;
				}
				// The control stays hidden with the logo showing until OpenDevice swaps them.
				axSTPadCapt1.Visible = false;
				ImageLcd.Visible = true;

				// The plain model codes query an IP address and show "Port: USB" when it is empty.
				// The _USB codes query a COM port number, so 4 gives "Port: COM4". Other models
				// leave the label as it was.
				switch (m_nPadType)
				{
					case (int)PadType.DTU1031:
					case (int)PadType.Alpha: 
						str = "";
						i = axSTPadCapt1.DeviceGetIPAddress(ref str, ListOfDevices.SelectedIndex);
						if (i < 0)
						{
							GetError(i);
							return;
						}
						if (str == string.Empty)
						{
							LabelPort.Text = "Port: USB"; 
						}
						else
						{
							LabelPort.Text = String.Format("IP: {0}", str);
						}
						break;

					case (int)PadType.DTU1031_USB:
					case (int)PadType.Alpha_USB:
						i = axSTPadCapt1.DeviceGetComPort(ListOfDevices.SelectedIndex);
						if (i < 0)
						{
							GetError(i);
							return;
						}
						
						LabelPort.Text = String.Format("Port: COM{0}", i);
						break; 
				}

				str = "";
				// Only the success of the version call is checked before the open button is
				// enabled.
				i = axSTPadCapt1.DeviceGetVersion(ref str, ListOfDevices.SelectedIndex);
				if (i < 0)
				{
					GetError(i);
					return;
				}

				ButtonOpenClose.Enabled = true;
				// ButtonOpenClose_Click compares against this exact text; index 0 gives "Open
				// Device 1".
				ButtonOpenClose.Text = string.Format("Open Device {0}", ListOfDevices.SelectedIndex+1);
			}
			catch (Exception ee)
			{
				CatchHandler(ee, "ListOfDevices_SelectedIndexChanged");
			}
		}
		#endregion

		#region Device Handler

		/// <summary>
		/// Toggles on the button text: text matching "Open Device N" for the current selection
		/// opens, and any other text closes. With no selection, CloseDevice returns at once. Either
		/// way the process state goes back to kStart.
		/// </summary>
		private void ButtonOpenClose_Click(object sender, EventArgs e)
		{
			try
			{
				if (ButtonOpenClose.Text == string.Format("Open Device {0}", ListOfDevices.SelectedIndex+1))
				{
					OpenDevice();
				}
				else
				{
					CloseDevice();
				}
				m_nProcessState = processState.kStart;
			}
			catch (Exception ee)
			{
				CatchHandler(ee, "ButtonOpenClose_Click");
			}
		}

		/// <summary>
		/// Opens the selected pad, resets the store and hotspot ids from any earlier session, swaps
		/// the logo for the live control, then sets font and pen. m_bOpenFlag must be set before
		/// ConfigDisplayPen, which does nothing while it is false.
		/// </summary>
		private void OpenDevice()
		{
            try
            {
                ShowDebug("Ambir Open device start");
                this.Cursor = Cursors.WaitCursor;

                int device = 0;
                device = axSTPadCapt1.DeviceOpen(ListOfDevices.SelectedIndex);
                if (device < 0)
                {
                    GetError(device);
                    return;
                }

                // Store ids belong to the device session, so the next ShowDisclaimer and
                // StartDefaultCapturing obtain fresh ones.
                m_nStoreIdSigning = -1;
                m_nStoreIdOverlay = -1;

                m_bOpenFlag = true;
                ImageLcd.Visible = false;
                axSTPadCapt1.Visible = true;
                ButtonOpenClose.Text = string.Format("Close Device {0}", ListOfDevices.SelectedIndex + 1);
                ButtonSearchConfig.Enabled = false;
                ButtonDevCount.Enabled = false;
                ButtonClearDisplay.Enabled = true;
                ButtonStartCancel.Enabled = true;

                int error = 0;
                m_nButtonCancelId = -1;
                ButtonRetry.Enabled = false;
                m_nButtonRetryId = -1;
                ButtonStop.Enabled = false;
                ButtonConfirm.Enabled = false;
                m_nButtonConfirmId = -1;
                ListOfDevices.Enabled = false;
                axSTPadCapt1.ControlMirrorDisplay = (short)MirrorOption.MIRROR_SET_DISPLAY;

                // m_nPadType was set when the entry was selected, so the font height matches the
                // opened model.
                SetFont();

                error = ConfigDisplayPen();
                if (error < 0)
                {
                    this.Cursor = Cursors.Default;
                    return;
                }

                // Only checked for an error here; CheckForValidSignature reads the mode again when
                // it judges a signature.
                error = axSTPadCapt1.SensorGetSampleRateMode();
                if (error < 0)
                {
                    GetError(error);
                    return;
                }

                this.Cursor = Cursors.Default;
            }
            catch (Exception ee)
            {
                CatchHandler(ee, "OpenDevice");
            }
            ShowDebug("Ambir Open device END");
		}
		/// <summary>
		/// Closes the selected pad and returns the form to idle. It returns early if nothing is
		/// selected, and the finally restores the cursor on every path.
		/// </summary>
		public override void CloseDevice()
		{
            try
            {
                ShowDebug("Ambir close device start");
                this.Cursor = Cursors.WaitCursor;

                int device = 0;
                if (ListOfDevices.SelectedIndex == -1)
                {
                    return;
                }

				device = axSTPadCapt1.DeviceClose(ListOfDevices.SelectedIndex);
                // A failed-open code from DeviceClose is treated as already closed, so the UI
                // still resets.
                if (device < 0 && device != (int)ErrTypes.STPDERR_OPEN_DEVICE_FAILED)
                {
                    GetError(device);
                    return;
                }
                
                m_bOpenFlag = false;
                ButtonOpenClose.Text = string.Format("Open Device {0}", ListOfDevices.SelectedIndex + 1);
                ButtonSearchConfig.Enabled = true;
                ButtonDevCount.Enabled = true;
                ListOfDevices.Enabled = true;
                ButtonStartCancel.Text = START;
                ButtonStartCancel.Enabled = false;
                ButtonRetry.Enabled = false;
                ButtonStop.Enabled = false;
                ButtonConfirm.Enabled = false;
                ButtonClearDisplay.Enabled = false;
                axSTPadCapt1.Visible = false;

                switch (m_nPadType)
                {
                    case (int)PadType.DTU1031:
                    case (int)PadType.DTU1031_USB:
                        ImageLcd.Image = Resources.Logo_omega;
                        break;
                    case (int)PadType.Alpha:
                    case (int)PadType.Alpha_USB:
                    default:
                        ImageLcd.Image = Resources.Logo_sigma;
                        break;
                }
                ImageLcd.Visible = true;

                // Clearing hotspots resets the stored ids to -1, so later press events match
                // nothing.
                ClearHotSpots();
                ShowDebug("Ambir close device ENd");
            }
            catch (Exception ee)
            {
                CatchHandler(ee, "CloseDevice");
            }
			finally
			{
				this.Cursor = Cursors.Default;
			}
		}

		#endregion

		#region Display

		/// <summary>
		/// Erases the pad display and shows the live control; ClearSign also reaches this.
		/// </summary>
		public void ButtonClearDisplay_Click(object sender, EventArgs e)
		{
			try
			{
				int error = axSTPadCapt1.DisplayErase();
				if (error < 0)
				{
					GetError(error);
					return;
				}
				ImageLcd.Visible = false;
				axSTPadCapt1.Visible = true;
			}
			catch (Exception ee)
			{
				CatchHandler(ee, "ButtonClearDisplay_Click");
			}
		}

		#endregion

		#region HotSpot

		/// <summary>
		/// Removes all sensor hotspots and returns 0 on success. An out-of-sequence code is also
		/// mapped to 0. Other negative codes are returned unchanged, and the stored ids are then
		/// kept.
		/// </summary>
		private int ClearHotSpots()
		{
			try
			{
				int nResult = axSTPadCapt1.SensorClearHotSpots();
				if (nResult == 0 ||
					nResult == (int)ErrTypes.STPDERR_OUT_OF_SEQUENCE)	// Out of sequence is also OK, because it is just an image that was to be abandoned anyway
				{
					m_nButtonCancelId = -1;
					m_nButtonRetryId = -1;
					m_nButtonConfirmId = -1;
					nResult = 0;
				}

				return nResult;
			}
			catch (Exception ee)
			{
				CatchHandler(ee, "ClearHotSpots");
				return -1;
			}
		}

		#endregion

		#region Configure display pen

		/// <summary>
		/// Sets a thick blue pen. It returns 0 without action when closed, otherwise the control's
		/// code, which is negative after an error has been reported.
		/// </summary>
		private int ConfigDisplayPen()
		{
			try
			{
				if (!m_bOpenFlag) return 0;
				this.Cursor = Cursors.WaitCursor;

				int nResult = axSTPadCapt1.DisplayConfigPen((short)PenWidth.THICK, (uint)ColorTranslator.ToOle(Color.Blue));
				if (nResult < 0)
				{
					GetError(nResult);
				}

				this.Cursor = Cursors.Default;
				return nResult;
			}
			catch (Exception ee)
			{
				CatchHandler(ee, "ConfigDisplayPen");
			}

			return -1;
		}

		#endregion

		#region Target Display

		/// <summary>
		/// Switches the drawing target and returns the control's result. When a store id is passed
		/// in, the callers keep that result as the new store id. Returns 0 if no device is open.
		/// </summary>
		private int SetTarget(int nTarget)
		{
			try
			{
				if (!m_bOpenFlag) return 0;

				int nResult = axSTPadCapt1.DisplaySetTarget(nTarget);

				// This is just for debugging. To see whether the scroll feature is really supported.
				int nTargetWidth = 0, nTargetHeight = 0;
				// The scroll-position reading only reports an error and does not change the
				// returned value.
				int nScrollResult = axSTPadCapt1.DisplayGetScrollPos(ref nTargetWidth, ref nTargetHeight);
				if (nScrollResult < 0)
				{
					GetError(nScrollResult);
				}

				return nResult;
			}
			catch (Exception ee)
			{
				CatchHandler(ee, "SetTarget");
			}

			return -1;
		}

		#endregion

		#region Set Font

		/// <summary>
		/// Applies Arial in black, 40 high for DTU1031 models and 20 for others. It is skipped
		/// while the constructor runs.
		/// </summary>
		private void SetFont()
		{
			try
			{
				if (m_bInitFlag) return;

				short shHeight = 0;
				
				switch (m_nPadType)
				{
					case (int)PadType.DTU1031:
					case (int)PadType.DTU1031_USB:
						shHeight = 40;
						break;
					default:
						shHeight = 20;
						break;
				}

				int nResult = axSTPadCapt1.DisplaySetFont("Arial", shHeight, (short)FontWeight.FW_NORMAL);
				if (nResult < 0)
				{
					GetError(nResult);
				}
				nResult = axSTPadCapt1.DisplaySetFontColor((uint)ColorTranslator.ToOle(Color.Black));
				if (nResult < 0)
				{
					GetError(nResult);
				}
				FontFamily family = new FontFamily("Arial");
			}
			catch (Exception ee)
			{
				CatchHandler(ee, "SetFont");
			}
		}

		#endregion

		#region Capturing

		private void ButtonStartCancel_Click(object sender, EventArgs e)
		{
			StartCancel();
		}

		/// <summary>
		/// In Start mode, builds the disclaimer screen and switches the toolbar to Cancel mode,
		/// returning true when that worked. In Cancel mode, it cancels the running process and
		/// returns false. Form Load calls this, so showing the form begins the terms step.
		/// </summary>
		public bool StartCancel()
		{
			try
			{
                ShowDebug("Ambir startCancel");

                bool retVal = false;
				if (ButtonStartCancel.Text == START)
				{
					retVal = ShowDisclaimer();
					if (retVal)
					{
						ButtonStartCancel.Text = CANCEL;
						ButtonStartCancel.Image = imageList1.Images[(int)EnumImages.cancel];
						ButtonConfirm.Enabled = true;
						ButtonClearDisplay.Enabled = false;
						ImageLcd.Visible = false;
						axSTPadCapt1.Visible = true;
					}
				}
				else CancelProcess();
                return retVal;
            }
			catch (Exception ee)
			{
				CatchHandler(ee, "StartCancel");
			}

            return false;
		}

		#region Display Disclaimer

		/// <summary>
		/// Prepares the terms screen. It clears old hotspots, the sign rect and the display, draws
		/// buttons and text for the model, loads store 1 onto the signing target and enters kTerms.
		/// A failing step reports its error and returns false without changing the state.
		/// </summary>
		private bool ShowDisclaimer()
		{
			try
			{
				string disclaimer = Disclaimer;

				this.Cursor = Cursors.WaitCursor;

				int nResult = 0;

				// Here you can insert a terms page before the MarksPad settings are changed
				nResult = ClearHotSpots();
				if (nResult < 0)
				{
					GetError(nResult);
					return false;
				}

				nResult = axSTPadCapt1.SensorClearSignRect();
				if (nResult < 0)
				{
					GetError(nResult);
					return false;
				}

				nResult = axSTPadCapt1.DisplayErase();

				if (nResult < 0)
				{
					GetError(nResult);
					return false;
				}

				SetFont();

				// For DTU1031 models, button images and hotspots go into an overlay store first,
				// then text goes to the LCD. The bottom 80-pixel strip is set as the overlay, so
				// the buttons stay put while the text scrolls.
				if (m_nPadType == (int)PadType.DTU1031 ||
					m_nPadType == (int)PadType.DTU1031_USB)
				{
					// The first run passes -1 from OpenDevice, and the non-negative result becomes
					// the overlay store id passed on later runs.
					nResult = SetTarget(m_nStoreIdOverlay);
					if (nResult < 0)
					{
						GetError(nResult);
						return false;
					}
					m_nStoreIdOverlay = nResult;

					IntPtr hbitmap;

					hbitmap = Resources.DefaultCancel_omega.GetHbitmap();
					// Cancel sits at x 24, 80 pixels above the bottom edge, and its hotspot below
					// covers the same 170x66 area. With a display height of 480 this is y 400, the
					// row the fixed OK and scroll images use.
					nResult = axSTPadCapt1.DisplaySetImage(24, (short)(axSTPadCapt1.DisplayHeight - 80), (int)hbitmap);
					DeleteObject(hbitmap);
					if (nResult < 0)
					{
						GetError(nResult);
						return false;
					}

					nResult = axSTPadCapt1.SensorAddHotSpot(24, (short)(axSTPadCapt1.DisplayHeight - 80), 170, 66);
					if (nResult < 0)
					{
						GetError(nResult);
						return false;
					}
					// Recorded so a press routes to StartCancel, which in Cancel mode cancels the
					// process.
					m_nButtonCancelId = nResult;

					hbitmap = Resources.DefaultOK_omega.GetHbitmap();
					nResult = axSTPadCapt1.DisplaySetImage(234, 400, (int)hbitmap);
					DeleteObject(hbitmap);
					if (nResult < 0)
					{
						GetError(nResult);
						return false;
					}
			
					nResult = axSTPadCapt1.SensorAddHotSpot(234, 400, 170, 66);
					if (nResult < 0)
					{
						GetError(nResult);
						return false;
					}
					// Recorded so a press routes to ButtonConfirm_Click, which in kTerms starts
					// capture.
					m_nButtonConfirmId = nResult;

					// These two buttons are not really needed, except for demonstration reasons
					hbitmap = Resources.DefaultScroll_omega.GetHbitmap();
					nResult = axSTPadCapt1.DisplaySetImage(444, 400, (int)hbitmap);
					DeleteObject(hbitmap);
					if (nResult < 0)
					{
						GetError(nResult);
						return false;
					}
			
					// Scroll hotspot ids are not stored, so these presses match no case in the
					// hotspot handler.
					nResult = axSTPadCapt1.SensorAddScrollHotSpot(444, 400, 66, 66, (short)ScrollOption.SENSOR_SCROLL_UP);
					if (nResult < 0)
					{
						GetError(nResult);
						return false;
					}
					nResult = axSTPadCapt1.SensorAddScrollHotSpot(548, 400, 66, 66, (short)ScrollOption.SENSOR_SCROLL_DOWN);
					if (nResult < 0)
					{
						GetError(nResult);
						return false;
					}
					
					// The overlay store built above is copied onto the TARGET_BMP target.
					nResult = SetTarget(TARGET_BMP);
					if (nResult < 0)
					{
						GetError(nResult);
						return false;
					}

					nResult = axSTPadCapt1.DisplaySetImageFromStore((short)m_nStoreIdOverlay);
					if (nResult < 0)
					{
						GetError(nResult);
						return false;
					}

					nResult = SetTarget(TARGET_LCD);
					if (nResult < 0)
					{
						GetError(nResult);
						return false;
					}

					// The disclaimer fills from y 100 down to 80 pixels above the bottom. SetFont
					// uses 40 as the height for these models; any other non-negative result
					// re-applies SetFont before the next text.
					nResult = axSTPadCapt1.DisplaySetTextInRect(10, 100, (short)(axSTPadCapt1.DisplayWidth-20), (short)(axSTPadCapt1.DisplayHeight - 80), 0, disclaimer);
					if (nResult < 0)
					{
						GetError(nResult);
						return false;
					}
					else if(nResult != 40)
					{
						SetFont();
					}

					// This text and the next are placed further down, one in the bottom strip and
					// one 120 pixels above the end of the target height, where scrolling reaches
					// them.
					nResult = axSTPadCapt1.DisplaySetTextInRect(10, (short)(axSTPadCapt1.DisplayHeight - 80), (short)(axSTPadCapt1.DisplayWidth-20), 100, 0, "Congratulations! If you can read this text you have found the scroll buttons!");
					if (nResult < 0)
					{
						GetError(nResult);
						return false;
					}
					
					nResult = axSTPadCapt1.DisplaySetTextInRect(10, (short)(axSTPadCapt1.DisplayTargetHeight - 120), (short)(axSTPadCapt1.DisplayWidth-20), 80, 0, "You have scrolled to the end of this text!");
					if (nResult < 0)
					{
						GetError(nResult);
						return false;
					}

					// Make sure the nImageWidth & nImageHeight parameters are left as 0 and the whole rect is set.
					// If nImageWidth & nImageHeight are set the chosen image will be stretched to fit the rect.
					// In this case this means: The Scroll buttons move with the used text area.
					nResult = axSTPadCapt1.DisplaySetOverlayRect(0, (short)(axSTPadCapt1.DisplayHeight - 80), (short)axSTPadCapt1.DisplayWidth, 80);
					if (nResult < 0)
					{
						GetError(nResult);
						return false;
					}
				}
				else
				{
					// Other models draw straight on the LCD: Cancel at bottom left and OK at
					// bottom right, each 85x33, with the disclaimer above them. On a 320-wide
					// display OK starts at x 215.
					SetTarget(TARGET_LCD);

					IntPtr hbitmap;

					hbitmap = Resources.DefaultCancel_sigma.GetHbitmap();
					nResult = axSTPadCapt1.DisplaySetImage(20, (short)(axSTPadCapt1.DisplayHeight - 40), (int)hbitmap);
					DeleteObject(hbitmap);
					if (nResult < 0)
					{
						GetError(nResult);
						return false;
					}

					nResult = axSTPadCapt1.SensorAddHotSpot(20, (short)(axSTPadCapt1.DisplayHeight - 40), 85, 33);
					if (nResult < 0)
					{
						GetError(nResult);
						return false;
					}
					m_nButtonCancelId = nResult;

					hbitmap = Resources.DefaultOK_sigma.GetHbitmap();
					nResult = axSTPadCapt1.DisplaySetImage((short)(axSTPadCapt1.DisplayWidth - 105), (short)(axSTPadCapt1.DisplayHeight - 40), (int)hbitmap);
					DeleteObject(hbitmap);
					if (nResult < 0)
					{
						GetError(nResult);
						return false;
					}
			
					nResult = axSTPadCapt1.SensorAddHotSpot((short)(axSTPadCapt1.DisplayWidth - 105), (short)(axSTPadCapt1.DisplayHeight - 40), 85, 33);
					if (nResult < 0)
					{
						GetError(nResult);
						return false;
					}
					m_nButtonConfirmId = nResult;

					nResult = axSTPadCapt1.DisplaySetTextInRect(10, 10, (short)(axSTPadCapt1.DisplayWidth-20), (short)(axSTPadCapt1.DisplayHeight - 60), 0, disclaimer);
					if (nResult < 0)
					{
						GetError(nResult);
						return false;
					}
				}

				// Both model paths end by loading store 1 onto the signing target.
				SetTarget(TARGET_SIGNING);
				
				nResult = axSTPadCapt1.DisplaySetImageFromStore(DEFAULT_STORE_ID_OVERLAY);
				if (nResult < 0)
				{
					GetError(nResult);
					return false;
				}
				
				// at this point there is no capturing enabled
				ButtonRetry.Enabled = false;
				ButtonStop.Enabled = false;

				// kTerms makes the next Confirm, from the button or the hotspot, start capture
				// instead of confirming.
				m_nProcessState = processState.kTerms;

				//if the disclaimer is blank skip the disclaimer step and jump straight to signature capturing
                if (disclaimer == null || disclaimer.Trim() == string.Empty)
					ButtonConfirm_Click(null, null);

				this.Cursor = Cursors.Default;
				return true;
			}
			catch (Exception ee)
			{
				CatchHandler(ee, "ShowDisclaimer");
				return false;
			}
		}

		#endregion

		#region Start Advanced Capturing

		/// <summary>
		/// Starts capture without building a signing screen, enables Retry and Stop, and enters
		/// kCapturing. After a reported error it returns false.
		/// </summary>
		private bool StartAdvancedCapturing()
		{
			try
			{
                ShowDebug("Ambir StartAdvancedCapturing");
                this.Cursor = Cursors.WaitCursor;

				int nResult = 0;

				nResult = axSTPadCapt1.SignatureStart();
				if (nResult < 0)
				{
					GetError(nResult);
					return false;
				}

				ButtonRetry.Enabled = true;
				ButtonStop.Enabled = true;

				m_nProcessState = processState.kCapturing;

				this.Cursor = Cursors.Default;
				return true;
			}
			catch (Exception ee)
			{
				CatchHandler(ee, "StartAdvancedCapturing");
				return false;
			}
		}

		#endregion

		#region Cancel Process

		/// <summary>
		/// Cancels capture if it is running, otherwise erases the display. It then clears hotspots
		/// and returns the toolbar to Start mode, with state kStart and SignatureConfirmed false. A
		/// failing device step returns early and leaves the UI unchanged.
		/// </summary>
		private void CancelProcess()
		{
			try
			{
                ShowDebug("Ambir CancelProcess start");
                this.Cursor = Cursors.WaitCursor;

				int nResult = 0;

				// If capturing is in progress (SignatureStart() called), stop it
				if (axSTPadCapt1.SignatureState)
				{
					nResult = axSTPadCapt1.SignatureCancel();
					if (nResult < 0)
					{
						GetError(nResult);
						return;
					}
				}
				else 
				{
					axSTPadCapt1.DisplayErase();
				}

				nResult = ClearHotSpots();
				if (nResult < 0)
				{
					GetError(nResult);
					return;
				}
					
				ButtonStartCancel.Text = START;
				ButtonStartCancel.Image = imageList1.Images[(int)EnumImages.start];
				ButtonStartCancel.Enabled = true;
				ButtonRetry.Enabled = false;
				ButtonStop.Enabled = false;
				ButtonConfirm.Enabled = false;
				ButtonClearDisplay.Enabled = true;

				m_nProcessState = processState.kStart;
				SignatureConfirmed = false;
				this.Cursor = Cursors.Default;
			}
			catch (Exception ee)
			{
				CatchHandler(ee, "CancelProcess");
			}
            ShowDebug("Ambir CancelProcess end");
		}

		#endregion

		#region Retry

		/// <summary>
		/// Restarts capture. Stop is enabled even when the retry reported an error.
		/// </summary>
		private void ButtonRetry_Click(object sender, EventArgs e)
		{
			try
			{
				this.Cursor = Cursors.WaitCursor;

				int nResult = axSTPadCapt1.SignatureRetry();
				if (nResult < 0)
				{
					GetError(nResult);
				}

				ButtonStop.Enabled = true;


				this.Cursor = Cursors.Default;
			}
			catch (Exception ee)
			{
				CatchHandler(ee, "ButtonRetry_Click");
			}
		}

		#endregion

		
		#region Stop

		/// <summary>
		/// Ends capture, judges validity from the returned point count and enters kStopped.
		/// FormClosing also calls this in Cancel mode, so that point count then decides
		/// SignatureConfirmed.
		/// </summary>
		private void ButtonStop_Click(object sender, EventArgs e)
		{
			try
			{
                ShowDebug("Ambir ButtonStop_Click start");
                this.Cursor = Cursors.WaitCursor;

				int nResult = axSTPadCapt1.SignatureStop();
				if (nResult < 0)
				{
					GetError(nResult);
					return;
				} 
				else
				{
					// SignatureStop() returns the number of captured points as the result
					SignatureConfirmed = CheckForValidSignature(nResult);
				}

				ButtonStop.Enabled = false;

				m_nProcessState = processState.kStopped;

				this.Cursor = Cursors.Default;
			}
			catch (Exception ee)
			{
				CatchHandler(ee, "ButtonStop_Click");
			}
            ShowDebug("Ambir ButtonStop_Click end");
		}

		#endregion

		#region Confirm

		/// <summary>
		/// Shared by the toolbar button, the pad's confirm hotspot and the blank-disclaimer
		/// shortcut; the process state decides which step runs.
		/// </summary>
		private void ButtonConfirm_Click(object sender, EventArgs e)
		{
			try
			{
				if (m_nProcessState == processState.kTerms)
				{
					StartDefaultCapturing();
				}
				else
				{
					ConfirmCapturing();
				}
			}
			catch (Exception ee)
			{
				CatchHandler(ee, "ButtonConfirm_Click");
			}
		}

		#endregion

		#region Default Capturing

		/// <summary>
		/// Builds the signing screen, defines the signing area and three hotspots, then starts
		/// capture. DTU1031 coordinates are the base values doubled through multiplier.
		/// </summary>
		private void StartDefaultCapturing()
		{
			try
			{
                ShowDebug("Ambir StartDefaultCapturing");

                   this.Cursor = Cursors.WaitCursor;

				int nResult = axSTPadCapt1.DisplayErase();
				if (nResult < 0)
				{
					GetError(nResult);
					return;
				}

				nResult = ClearHotSpots();
				if (nResult < 0)
				{
					GetError(nResult);
					return;
				}

				IntPtr hbitmap = IntPtr.Zero;

				// Store text-labels, OK-Button bitmap and Retry-Button bitmap in a bitmap store
				switch (m_nPadType)
				{
					case (int)PadType.DTU1031:
					case (int)PadType.DTU1031_USB:
						// Same store-id handling as the overlay: -1 on the first run, then the
						// returned id is kept for later runs.
						nResult = SetTarget(m_nStoreIdSigning);
						if (nResult < 0)
						{
							GetError(nResult);
							return;
						}
						m_nStoreIdSigning = nResult;

						hbitmap = Resources.DefaultCancel_omega.GetHbitmap();
						nResult = axSTPadCapt1.DisplaySetImage(24, 18, (int)hbitmap);
						DeleteObject(hbitmap);
						if (nResult < 0)
						{
							GetError(nResult);
							return;
						}

						hbitmap = Resources.DefaultRetry_omega.GetHbitmap();
						nResult = axSTPadCapt1.DisplaySetImage(234, 18, (int)hbitmap);
						DeleteObject(hbitmap);	
						if (nResult < 0)
						{
							GetError(nResult);
							return;
						}

						hbitmap = Resources.DefaultOK_omega.GetHbitmap();
						nResult = axSTPadCapt1.DisplaySetImage(444, 18, (int)hbitmap);
						DeleteObject(hbitmap);
						if (nResult < 0)
						{
							GetError(nResult);
							return;
						}

						hbitmap = Resources.DefaultBitmap_omega.GetHbitmap();
						nResult = axSTPadCapt1.DisplaySetImage(25, 150, (int)hbitmap);
						DeleteObject(hbitmap);
						if (nResult < 0)
						{
							GetError(nResult);
							return;
						}

						// The finished store is shown on the LCD, and then the signing target also
						// gets store 1.
						SetTarget(TARGET_LCD);
						nResult = axSTPadCapt1.DisplaySetImageFromStore((short)m_nStoreIdSigning);
						if (nResult < 0)
						{
							GetError(nResult);
							return;
						}
						SetTarget(TARGET_SIGNING);

						// This image is stored by default as store ID 1, overwriting the terms, if the user just
						// canceled the disclaimer
						nResult = axSTPadCapt1.DisplaySetImageFromStore(DEFAULT_STORE_ID_OVERLAY);
						if (nResult < 0)
						{
							GetError(nResult);
							return;
						}

						break;

					// Other models get a single full-screen bitmap with the buttons already drawn
					// in.
					default:
						hbitmap = Resources.DefaultBitmap_sigma.GetHbitmap();
						nResult = axSTPadCapt1.DisplaySetImage(0, 0, (int)hbitmap);
						DeleteObject(hbitmap);
						if (nResult < 0)
						{
							GetError(nResult);
							return;
						}

						break;
				}

				// Sets the area where signing is allowed
				int multiplier = 1;

				if (m_nPadType == (int)PadType.DTU1031 ||
					m_nPadType == (int)PadType.DTU1031_USB)
					multiplier = 2;

				// Signing is allowed from 50 pixels down, or 100 when doubled, below the button
				// row.
				nResult = axSTPadCapt1.SensorSetSignRect(0, (short)(50 * multiplier), 0, 0);
				if (nResult < 0)
				{
					GetError(nResult);
					return;
				}

				// Adds the hotspots. The values are relative to the signing target, not to the LCD

				nResult = axSTPadCapt1.SensorAddHotSpot((short)(12 * multiplier), (short)(9 * multiplier), (short)(85 * multiplier), (short)(33 * multiplier));
				if (nResult < 0)
				{
					GetError(nResult);
					return;
				}
				m_nButtonCancelId = nResult;
				
				nResult = axSTPadCapt1.SensorAddHotSpot((short)(axSTPadCapt1.DisplayWidth - (203 * multiplier)), (short)(9 * multiplier), (short)(85 * multiplier), (short)(33 * multiplier));
				if (nResult < 0)
				{
					GetError(nResult);
					return;
				}
				m_nButtonRetryId = nResult;

				nResult = axSTPadCapt1.SensorAddHotSpot((short)(axSTPadCapt1.DisplayWidth - (98 * multiplier)), (short)(9 * multiplier), (short)(85 * multiplier), (short)(33 * multiplier));
				if (nResult < 0)
				{
					GetError(nResult);
					return;
				}
				m_nButtonConfirmId = nResult;
			
				nResult = axSTPadCapt1.SignatureStart();
				if (nResult < 0)
				{
					GetError(nResult);
					return;
				}

				ButtonRetry.Enabled = true;
				ButtonStop.Enabled = true;

				ImageLcd.Visible = false;

				m_nProcessState = processState.kCapturing;
				this.Cursor = Cursors.Default;
				// Set true when capture starts. ConfirmCapturing or ButtonStop_Click replace it
				// with the validity check, and any later GetError clears it.
				SignatureConfirmed = true;
			}
			catch (Exception ee)
			{
				CatchHandler(ee, "StartDefaultCapturing");
			}
		}

		#endregion

		#region Confirm Capturing

		/// <summary>
		/// Confirms capture, judges validity from the returned value, clears hotspots and returns
		/// to Start mode. A valid signature closes the form so Sign can return. An invalid one
		/// shows a message, and because the button reads Start again, ButtonStartCancel_Click
		/// rebuilds the disclaimer for another try.
		/// </summary>
		private void ConfirmCapturing()
		{
			try
			{
				this.Cursor = Cursors.WaitCursor;

				int nResult = axSTPadCapt1.SignatureConfirm();
				if (nResult < 0)
				{
					GetError(nResult);
					return;
				}

				// Wertet aus, ob die Signatur gültig ist.
				// Is a false signature will be returned from here, its value must be recalculated later!
				SignatureConfirmed = CheckForValidSignature(nResult);

				nResult = ClearHotSpots();
				if (nResult < 0)
				{
					GetError(nResult);
					return;
				}

				ButtonStartCancel.Text = START;
				ButtonRetry.Enabled = false;
				ButtonStop.Enabled = false;
				ButtonConfirm.Enabled = false;
				ButtonClearDisplay.Enabled = true;

				m_nProcessState = processState.kStart;
				this.Cursor = Cursors.Default;

				if (SignatureConfirmed)
					this.Close();
				else
				{
					System.Windows.Forms.MessageBox.Show(this, "This is not a valid signature!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
					ButtonStartCancel_Click(null, null);
				}
			}
			catch (Exception ee)
			{
				CatchHandler(ee, "ConfirmCapturing");
			}
		}

		/// <summary>
		/// Accepts a signature whose duration at the pad's sample rate exceeds 0.2 s, then checks
		/// that its bounds can be read. At medium rate (500/s), 120 points is 0.24 s and passes,
		/// while 100 points is exactly 0.2 s and fails. At the very low rate (125/s), 26 points are
		/// needed.
		/// </summary>
		private bool CheckForValidSignature(long nPointCount)
		{
			try
			{
				ShowDebug("Ambir CheckForValidSignature");

                float sampleRatevalue = 0.0f;
				switch (axSTPadCapt1.SensorGetSampleRateMode())
				{
					case (int)SampleRateMode.SAMPLE_RATE_VERY_LOW:
						sampleRatevalue = 125.0f;
						break;
					case (int)SampleRateMode.SAMPLE_RATE_LOW:
						sampleRatevalue = 250.0f;
						break;
					case (int)SampleRateMode.SAMPLE_RATE_MEDIUM:
						sampleRatevalue = 500.0f;
						break;
				}

				if (nPointCount / sampleRatevalue > (double)0.2)
				{
					short shLeft = 0;
					short shTop = 0;
					short shRight = 0;
					short shBottom = 0;

					// SignatureGetBounds() returns the number of captured points
					// if nType == 0, the returned values are relative to the signing target
					int nResult = axSTPadCapt1.SignatureGetBounds(ref shLeft, ref shTop, ref shRight, ref shBottom, 0);
					if (nResult < 0)
					{
						GetError(nResult);
						return false;
					}
				} 
				else
				{
					return false;
				}

				return true;
			}
			catch (Exception ee)
			{
				CatchHandler(ee, "CheckForValidSignature");
				return false;
			}
		}

		#endregion

		#region Save Signature

		/// <summary>
		/// Saves signature as byte stream.
		/// </summary>
		/// <param name="width">Pixel width of signature image</param>
		/// <param name="height">Pixel height of signature image</param>
		/// <param name="m_eImageType">File format of image</param>
		/// <returns>byte array with signature image</returns>
        public byte[] SaveSignature(int width, int height, enumImageType m_eImageType, out string blob)
		{	
			// Returns null without any device work unless a valid signature was confirmed; blob is
			// always left empty.
			ShowDebug("Ambir SaveSignature start");
            blob = "";
			if (!SignatureConfirmed) return null;

			byte[] signatureImage = null;

			// The finally below removes this temporary file on every later path.
			string strTempFile = Path.GetTempFileName();

			try
			{
				short shFile = GetFileType(m_eImageType);
				int iFlags = 0;
				short shStroke = 0;
				Color colColor = Color.Black;
			
				this.Cursor = Cursors.WaitCursor;
				short shPenWidth = 300;
				int CanvasWidth = 500;
				int CanvasHeight = 200;
				
				// Renders on a fixed 500x200 canvas with pen width 300, in the format GetFileType
				// picks. A null result is reported and null is returned.
				signatureImage = (Byte[])axSTPadCapt1.SignatureSaveAsStreamEx(shPenWidth, CanvasWidth, CanvasHeight, shFile, shStroke, (uint)ColorTranslator.ToOle(colColor), iFlags);
                if (signatureImage == null)
                {
                    GetError(0);
                    return null;
                }

                MemoryStream stream = new MemoryStream(signatureImage);
                Image rawimage = Image.FromStream(stream);
                // The output height follows the requested width at the canvas ratio 200/500: width
                // 250 gives 100, and width 300 gives 120. The height argument does not enter.
                int realImageHeight = Convert.ToInt32(((double)CanvasHeight / (double)CanvasWidth) * width);
                Bitmap resizedImage = new Bitmap(rawimage, width, realImageHeight);
                MemoryStream resizedStream = new MemoryStream();
                // Saved in the format decoded from the rendered stream, so the BMP, GIF or JPEG
                // choice is kept.
                resizedImage.Save(resizedStream, rawimage.RawFormat);
                signatureImage = resizedStream.ToArray();

				this.Cursor = Cursors.Default;
			}

			catch (Exception ee)
			{
				CatchHandler(ee, "SaveSignature");
			}

			finally
			{
				if (File.Exists(strTempFile)) File.Delete(strTempFile);
			}

			ShowDebug("Ambir SaveSignature end");
            return signatureImage;
		}

		#endregion

		#region Events

		/// <summary>
		/// When the selected pad disconnects, the UI resets as if the device were closed and the
		/// pads are re-enumerated. For any other index, only its list entry is removed.
		/// </summary>
		private void axSTPadCapt1_DeviceDisconnected(object sender, AxSTPadCaptLib._DSTPadCaptEvents_DeviceDisconnectedEvent e)
		{
			ShowDebug("Ambir axSTPadCapt1_DeviceDisconnected start");
			try
			{
				// just refresh GUI if opened device has been disconnected
				if (e.nIndex == ListOfDevices.SelectedIndex)
				{
					m_bOpenFlag = false;
					ListOfDevices.Items.Add("No Devices");
					ListOfDevices.Items.Add("detected");
					ListOfDevices.Enabled = false;
					ButtonClearDisplay.Enabled = false;
					ButtonStartCancel.Enabled = false;
					ButtonRetry.Enabled = false;
					ButtonStop.Enabled = false;
					ButtonConfirm.Enabled = false;
					// clear display
					axSTPadCapt1.ControlErase();
					ImageLcd.Visible = false;
					ImageLed.Visible = false;
					ButtonSearchConfig.Enabled = true;
					ButtonDevCount.Enabled = true;
					ButtonStartCancel.Text = START;
					ClearHotSpots();
					// Re-enumeration clears the list, which replaces the placeholder lines added
					// above.
					ButtonDevCount_Click(this, EventArgs.Empty);
				}
				// remove entry, if another device has been disconnected
				else
				{
					ListOfDevices.Items.RemoveAt(e.nIndex);
				}
			}
			catch (Exception ee)
			{
				CatchHandler(ee, "axSTPadCapt1_DeviceDisconnected");
			}
			ShowDebug("Ambir axSTPadCapt1_DeviceDisconnected end");
		}

		/// <summary>
		/// Routes pad hotspot presses by stored id to the same handlers as the toolbar. Unset ids
		/// are -1, so presses on cleared or scroll hotspots do nothing.
		/// </summary>
		private void axSTPadCapt1_SensorHotSpotPressed(object sender, AxSTPadCaptLib._DSTPadCaptEvents_SensorHotSpotPressedEvent e)
		{
			try
			{
				// Cancel
				if (e.nHotSpotId == m_nButtonCancelId)
				{
					ButtonStartCancel_Click(this, EventArgs.Empty);
				}
					// Retry
				else if (e.nHotSpotId == m_nButtonRetryId)
				{
					ButtonRetry_Click(this, EventArgs.Empty);
				}
					// Confirm
				else if (e.nHotSpotId == m_nButtonConfirmId)
				{
					ButtonConfirm_Click(this, EventArgs.Empty);
				}
			}
			catch (Exception ee)
			{
				CatchHandler(ee, "axSTPadCapt1_SensorHotSpotPressed");
			}
		}

		/// <summary>
		/// Reports a capture timeout with the captured point count and leaves the state unchanged.
		/// </summary>
		private void axSTPadCapt1_SensorTimeoutOccured(object sender, AxSTPadCaptLib._DSTPadCaptEvents_SensorTimeoutOccuredEvent e)
		{
			System.Windows.Forms.MessageBox.Show(String.Format("Timeout occured! {0} points have been captured.", e.nPointsCount));
		}

		#endregion

        #region error

        /// <summary>
        /// Resets the cursor and shows the control's text for the code when the lookup returns 0.
        /// It always clears SignatureConfirmed, so any reported error makes Sign return false
        /// unless a later step sets it again.
        /// </summary>
        internal void GetError(int nError)
        {
            try
            {
                this.Cursor = Cursors.Default;
                string str = "";
                if (axSTPadCapt1.ControlGetErrorString(ref str, nError) == 0)
                {
                    System.Windows.Forms.MessageBox.Show(str);
                }

                SignatureConfirmed = false;
            }
            catch (Exception ee)
            {
                CatchHandler(ee, "GetError");
            }
        }
        #endregion

        #region Layout
        /// <summary>
        /// Showing the form immediately begins the terms step.
        /// </summary>
        private void AmbirForm_Load(object sender, EventArgs e)
		{
			StartCancel();
		}

		/// <summary>
		/// Shows or hides the options group by widening the form by the group's width; the height
		/// stays 487.
		/// </summary>
		private void btnOptions_Click(object sender, EventArgs e)
		{
            try
            {
                if (btnOptions.Checked)
                {
                    this.Size = new Size(ImagePad.Width + grOptions.Width, 487);
                    grOptions.Visible = true;
                }
                else
                {
                    this.Size = new Size(ImagePad.Width, 487);
                    grOptions.Visible = false;
                }
            }
            catch (Exception ee)
            {
                CatchHandler(ee, "btnOptions_Click");
            }
		}
        #endregion

        #region trace

        /// <summary>
        /// Closing while the button reads Cancel stops capture, which recomputes
        /// SignatureConfirmed, then closes the device. After a successful confirm the button reads
        /// Start, so neither step runs.
        /// </summary>
        private void AmbirForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            try
            {
                if (ButtonStartCancel.Text != START)
                {
                    ButtonStop_Click(null, null);
                    CloseDevice();
                }
            }
            catch (Exception ee)
            {
                CatchHandler(ee, "AmbirForm_FormClosing");
            }
        }
        #endregion
		#endregion

		#region Enumerations

		/// <summary>
		/// Step of the signing flow: kStart is idle, kTerms shows the disclaimer, kCapturing is
		/// signing, and kStopped follows Stop.
		/// </summary>
		private enum processState
		{
			kStart,
			kTerms,
			kCapturing,
			kStopped
		}

		/// <summary>
		/// Indexes into imageList1, whose first four images are start, cancel, retry and confirm in
		/// this order.
		/// </summary>
		private enum EnumImages
		{
			start,
			cancel,
			retry,
			confirm,
		} ;
		#endregion

        #region API Methods

        /// <summary>
        /// Opens the selected device through the toggle, runs the form modally and returns
        /// SignatureConfirmed once it closes. The toggle opens only when a device is selected, as
        /// IsConnected leaves it.
        /// </summary>
        public override bool Sign(int width, int height, string signer, string hash)
        {
            try
            {
                ShowDebug("Ambir Sign start");
                SignText = "Signed By: " + signer;
                ButtonOpenClose_Click(this, EventArgs.Empty);
                ShowDialog();
                ShowDebug("Ambir Sign end");
                return SignatureConfirmed;
            }
            catch (Exception ee)
            {
                CatchHandler(ee, "Sign");
                return false;
            }
        }

        public override byte[] GetImageByteArray(int width, int height, enumImageType m_eImageType, enumDocumentType m_eDocumentType, out string blob)
        {
            return SaveSignature(width, height, m_eImageType, out blob);            
        }

        public override void ClearSign()
        {
            ButtonClearDisplay_Click(null, null);
        }

        /// <summary>
        /// Maps gif and jpeg to the control's formats, and every other value to BMP.
        /// </summary>
        private short GetFileType(enumImageType m_eImageType)
        {
            switch (m_eImageType)
            {
                case enumImageType.gif:
                    return (short)FileFormat.FILEFORMAT_GIF;
                case enumImageType.jpeg:
                    return (short)FileFormat.FILEFORMAT_JPG;
                default:
                    return (short)FileFormat.FILEFORMAT_BMP;
            }
        }

        /// <summary>
        /// Enumerates pads and returns true only when the first entry reads "Device 1", which
        /// enumeration writes when at least one pad is counted. As a side effect it selects that
        /// pad for Sign.
        /// </summary>
        public override bool IsConnected()
        {
            ShowDebug("Ambir IsConnected start");
            try
            {
                ButtonDevCount_Click(this, EventArgs.Empty);
                if (ListOfDevices.Items[0].ToString() == "Device 1")
                    return true;
                else return false;
            }
            catch (Exception ee)
            {
                CatchHandler(ee, "IsConnected");
                return false;
            }
        }

        #endregion

		#region Windows Form Designer generated code

		/// <summary>
		/// Disposes the designer components, then the base form.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Builds the layout and wires the control's hotspot, disconnect and timeout events, plus
		/// the form's Load and FormClosing, to the handlers above.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(AmbirForm));
			this.ImageLed = new System.Windows.Forms.PictureBox();
			this.ButtonDevCount = new System.Windows.Forms.Button();
			this.ButtonOpenClose = new System.Windows.Forms.Button();
			this.ListOfDevices = new System.Windows.Forms.ListBox();
			this.ImagePad = new System.Windows.Forms.PictureBox();
			this.ImageLcd = new System.Windows.Forms.PictureBox();
			this.LabelSearchConfig = new System.Windows.Forms.Label();
			this.ButtonSearchConfig = new System.Windows.Forms.Button();
			this.axSTPadCapt1 = new AxSTPadCaptLib.AxSTPadCapt();
			this.DialogOpen = new System.Windows.Forms.OpenFileDialog();
			this.DialogColor = new System.Windows.Forms.ColorDialog();
			this.grOptions = new System.Windows.Forms.GroupBox();
			this.LabelPort = new System.Windows.Forms.Label();
			this.toolStrip1 = new System.Windows.Forms.ToolStrip();
			this.ButtonStartCancel = new System.Windows.Forms.ToolStripButton();
			this.ButtonRetry = new System.Windows.Forms.ToolStripButton();
			this.ButtonConfirm = new System.Windows.Forms.ToolStripButton();
			this.ButtonStop = new System.Windows.Forms.ToolStripButton();
			this.ButtonClearDisplay = new System.Windows.Forms.ToolStripButton();
			this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
			this.btnOptions = new System.Windows.Forms.ToolStripButton();
			this.imageList1 = new System.Windows.Forms.ImageList(this.components);
			((System.ComponentModel.ISupportInitialize)(this.ImageLed)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.ImagePad)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.ImageLcd)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.axSTPadCapt1)).BeginInit();
			this.grOptions.SuspendLayout();
			this.toolStrip1.SuspendLayout();
			this.SuspendLayout();
			// 
			// ImageLed
			// 
			this.ImageLed.InitialImage = null;
			this.ImageLed.Location = new System.Drawing.Point(115, 487);
			this.ImageLed.Name = "ImageLed";
			this.ImageLed.Size = new System.Drawing.Size(10, 10);
			this.ImageLed.TabIndex = 22;
			this.ImageLed.TabStop = false;
			this.ImageLed.Visible = false;
			// 
			// ButtonDevCount
			// 
			this.ButtonDevCount.Location = new System.Drawing.Point(6, 60);
			this.ButtonDevCount.Name = "ButtonDevCount";
			this.ButtonDevCount.Size = new System.Drawing.Size(121, 31);
			this.ButtonDevCount.TabIndex = 1;
			this.ButtonDevCount.Text = "Get Devices";
			this.ButtonDevCount.UseVisualStyleBackColor = true;
			this.ButtonDevCount.Click += new System.EventHandler(this.ButtonDevCount_Click);
			// 
			// ButtonOpenClose
			// 
			this.ButtonOpenClose.Enabled = false;
			this.ButtonOpenClose.Location = new System.Drawing.Point(6, 98);
			this.ButtonOpenClose.Name = "ButtonOpenClose";
			this.ButtonOpenClose.Size = new System.Drawing.Size(120, 32);
			this.ButtonOpenClose.TabIndex = 6;
			this.ButtonOpenClose.Text = "Open";
			this.ButtonOpenClose.UseVisualStyleBackColor = true;
			this.ButtonOpenClose.Click += new System.EventHandler(this.ButtonOpenClose_Click);
			// 
			// ListOfDevices
			// 
			this.ListOfDevices.Enabled = false;
			this.ListOfDevices.FormattingEnabled = true;
			this.ListOfDevices.Items.AddRange(new object[] {
			"No Devices",
			"detected"});
			this.ListOfDevices.Location = new System.Drawing.Point(15, 250);
			this.ListOfDevices.Name = "ListOfDevices";
			this.ListOfDevices.Size = new System.Drawing.Size(111, 43);
			this.ListOfDevices.TabIndex = 2;
			this.ListOfDevices.SelectedIndexChanged += new System.EventHandler(this.ListOfDevices_SelectedIndexChanged);
			// 
			// ImagePad
			// 
			this.ImagePad.Location = new System.Drawing.Point(-1, 32);
			this.ImagePad.Name = "ImagePad";
			this.ImagePad.Size = new System.Drawing.Size(514, 416);
			this.ImagePad.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
			this.ImagePad.TabIndex = 18;
			this.ImagePad.TabStop = false;
			// 
			// ImageLcd
			// 
			this.ImageLcd.BackColor = System.Drawing.Color.White;
			this.ImageLcd.Location = new System.Drawing.Point(97, 109);
			this.ImageLcd.Name = "ImageLcd";
			this.ImageLcd.Size = new System.Drawing.Size(320, 160);
			this.ImageLcd.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
			this.ImageLcd.TabIndex = 19;
			this.ImageLcd.TabStop = false;
			this.ImageLcd.Visible = false;
			// 
			// LabelSearchConfig
			// 
			this.LabelSearchConfig.Location = new System.Drawing.Point(12, 162);
			this.LabelSearchConfig.Name = "LabelSearchConfig";
			this.LabelSearchConfig.Size = new System.Drawing.Size(114, 69);
			this.LabelSearchConfig.TabIndex = 45;
			this.LabelSearchConfig.Text = "\"Get Devices\" searches for:\n- HID Devices";
			// 
			// ButtonSearchConfig
			// 
			this.ButtonSearchConfig.Location = new System.Drawing.Point(6, 22);
			this.ButtonSearchConfig.Name = "ButtonSearchConfig";
			this.ButtonSearchConfig.Size = new System.Drawing.Size(121, 32);
			this.ButtonSearchConfig.TabIndex = 44;
			this.ButtonSearchConfig.Text = "Configure Search";
			this.ButtonSearchConfig.UseVisualStyleBackColor = true;
			this.ButtonSearchConfig.Click += new System.EventHandler(this.ButtonSearchConfig_Click);
			// 
			// axSTPadCapt1
			// 
			this.axSTPadCapt1.Enabled = true;
			this.axSTPadCapt1.Location = new System.Drawing.Point(97, 109);
			this.axSTPadCapt1.Name = "axSTPadCapt1";
			this.axSTPadCapt1.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("axSTPadCapt1.OcxState")));
			this.axSTPadCapt1.Size = new System.Drawing.Size(400, 200);
			this.axSTPadCapt1.TabIndex = 0;
			this.axSTPadCapt1.Visible = false;
			this.axSTPadCapt1.SensorHotSpotPressed += new AxSTPadCaptLib._DSTPadCaptEvents_SensorHotSpotPressedEventHandler(this.axSTPadCapt1_SensorHotSpotPressed);
			this.axSTPadCapt1.DeviceDisconnected += new AxSTPadCaptLib._DSTPadCaptEvents_DeviceDisconnectedEventHandler(this.axSTPadCapt1_DeviceDisconnected);
			this.axSTPadCapt1.SensorTimeoutOccured += new AxSTPadCaptLib._DSTPadCaptEvents_SensorTimeoutOccuredEventHandler(this.axSTPadCapt1_SensorTimeoutOccured);
			// 
			// DialogOpen
			// 
			this.DialogOpen.DefaultExt = "bmp";
			this.DialogOpen.Filter = "All supported files|*.bmp;*.gif;*.jpg;*.png;*.tif|BMP files (*.BMP)|*.bmp|GIF files (*.GIF)|*.gif|JPEG files (*.JPG)|*.jpg|PNG files (*.PNG)|*.png|TIFF files (*.TIF)|*.tif";
			this.DialogOpen.Title = "Open";
			// 
			// DialogColor
			// 
			this.DialogColor.FullOpen = true;
			// 
			// grOptions
			// 
			this.grOptions.Controls.Add(this.LabelPort);
			this.grOptions.Controls.Add(this.ButtonSearchConfig);
			this.grOptions.Controls.Add(this.ButtonOpenClose);
			this.grOptions.Controls.Add(this.LabelSearchConfig);
			this.grOptions.Controls.Add(this.ButtonDevCount);
			this.grOptions.Controls.Add(this.ListOfDevices);
			this.grOptions.Dock = System.Windows.Forms.DockStyle.Right;
			this.grOptions.Location = new System.Drawing.Point(616, 25);
			this.grOptions.Name = "grOptions";
			this.grOptions.Size = new System.Drawing.Size(143, 425);
			this.grOptions.TabIndex = 75;
			this.grOptions.TabStop = false;
			this.grOptions.Text = "Options";
			this.grOptions.Visible = false;
			// 
			// LabelPort
			// 
			this.LabelPort.Location = new System.Drawing.Point(13, 321);
			this.LabelPort.Name = "LabelPort";
			this.LabelPort.Size = new System.Drawing.Size(114, 69);
			this.LabelPort.TabIndex = 46;
			// 
			// toolStrip1
			// 
			this.toolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
			this.ButtonStartCancel,
			this.ButtonRetry,
			this.ButtonConfirm,
			this.ButtonStop,
			this.ButtonClearDisplay,
			this.toolStripSeparator1,
			this.btnOptions});
			this.toolStrip1.Location = new System.Drawing.Point(0, 0);
			this.toolStrip1.Name = "toolStrip1";
			this.toolStrip1.Size = new System.Drawing.Size(759, 25);
			this.toolStrip1.TabIndex = 81;
			this.toolStrip1.Text = "toolStrip1";
			// 
			// ButtonStartCancel
			// 
			this.ButtonStartCancel.Enabled = false;
			this.ButtonStartCancel.ImageTransparentColor = System.Drawing.Color.Magenta;
			this.ButtonStartCancel.Name = "ButtonStartCancel";
			this.ButtonStartCancel.Size = new System.Drawing.Size(35, 22);
			this.ButtonStartCancel.Text = "Start";
			this.ButtonStartCancel.Click += new System.EventHandler(this.ButtonStartCancel_Click);
			// 
			// ButtonRetry
			// 
			this.ButtonRetry.Enabled = false;
			this.ButtonRetry.Image = ((System.Drawing.Image)(resources.GetObject("ButtonRetry.Image")));
			this.ButtonRetry.ImageTransparentColor = System.Drawing.Color.Magenta;
			this.ButtonRetry.Name = "ButtonRetry";
			this.ButtonRetry.Size = new System.Drawing.Size(54, 22);
			this.ButtonRetry.Text = "Retry";
			this.ButtonRetry.Click += new System.EventHandler(this.ButtonRetry_Click);
			// 
			// ButtonConfirm
			// 
			this.ButtonConfirm.Enabled = false;
			this.ButtonConfirm.Image = ((System.Drawing.Image)(resources.GetObject("ButtonConfirm.Image")));
			this.ButtonConfirm.ImageTransparentColor = System.Drawing.Color.Magenta;
			this.ButtonConfirm.Name = "ButtonConfirm";
			this.ButtonConfirm.Size = new System.Drawing.Size(64, 22);
			this.ButtonConfirm.Text = "Confirm";
			this.ButtonConfirm.Click += new System.EventHandler(this.ButtonConfirm_Click);
			// 
			// ButtonStop
			// 
			this.ButtonStop.Enabled = false;
			this.ButtonStop.Image = ((System.Drawing.Image)(resources.GetObject("ButtonStop.Image")));
			this.ButtonStop.ImageTransparentColor = System.Drawing.Color.Magenta;
			this.ButtonStop.Name = "ButtonStop";
			this.ButtonStop.Size = new System.Drawing.Size(49, 24);
			this.ButtonStop.Text = "Stop";
			this.ButtonStop.Visible = false;
			this.ButtonStop.Click += new System.EventHandler(this.ButtonStop_Click);
			// 
			// ButtonClearDisplay
			// 
			this.ButtonClearDisplay.Enabled = false;
			this.ButtonClearDisplay.Image = ((System.Drawing.Image)(resources.GetObject("ButtonClearDisplay.Image")));
			this.ButtonClearDisplay.ImageTransparentColor = System.Drawing.Color.Magenta;
			this.ButtonClearDisplay.Name = "ButtonClearDisplay";
			this.ButtonClearDisplay.Size = new System.Drawing.Size(52, 22);
			this.ButtonClearDisplay.Text = "Clear";
			this.ButtonClearDisplay.Visible = false;
			this.ButtonClearDisplay.Click += new System.EventHandler(this.ButtonClearDisplay_Click);
			// 
			// toolStripSeparator1
			// 
			this.toolStripSeparator1.Name = "toolStripSeparator1";
			this.toolStripSeparator1.Size = new System.Drawing.Size(6, 25);
			// 
			// btnOptions
			// 
			this.btnOptions.CheckOnClick = true;
			this.btnOptions.Image = ((System.Drawing.Image)(resources.GetObject("btnOptions.Image")));
			this.btnOptions.ImageTransparentColor = System.Drawing.Color.Magenta;
			this.btnOptions.Name = "btnOptions";
			this.btnOptions.Size = new System.Drawing.Size(64, 22);
			this.btnOptions.Text = "Options";
			this.btnOptions.Click += new System.EventHandler(this.btnOptions_Click);
			// 
			// imageList1
			// 
			this.imageList1.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageList1.ImageStream")));
			this.imageList1.TransparentColor = System.Drawing.Color.Transparent;
			this.imageList1.Images.SetKeyName(0, "start.gif");
			this.imageList1.Images.SetKeyName(1, "cancel.gif");
			this.imageList1.Images.SetKeyName(2, "retry.jpg");
			this.imageList1.Images.SetKeyName(3, "icon-confirm.gif");
			this.imageList1.Images.SetKeyName(4, "options.gif");
			// 
			// AmbirForm
			// 
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
			this.ClientSize = new System.Drawing.Size(759, 450);
			this.Controls.Add(this.grOptions);
			this.Controls.Add(this.toolStrip1);
			this.Controls.Add(this.axSTPadCapt1);
			this.Controls.Add(this.ImageLcd);
			this.Controls.Add(this.ImagePad);
			this.Controls.Add(this.ImageLed);
			this.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D;
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.IsMdiContainer = true;
			this.MaximizeBox = false;
			this.Name = "AmbirForm";
			this.Text = "Electronic Signature";
			this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.AmbirForm_FormClosing);
			this.Load += new System.EventHandler(this.AmbirForm_Load);
			((System.ComponentModel.ISupportInitialize)(this.ImageLed)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.ImagePad)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.ImageLcd)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.axSTPadCapt1)).EndInit();
			this.grOptions.ResumeLayout(false);
			this.toolStrip1.ResumeLayout(false);
			this.toolStrip1.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		#endregion
    }
}
