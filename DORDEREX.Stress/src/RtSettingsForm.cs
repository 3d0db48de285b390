/*
 * A modal settings dialog that edits the hardware settings and current profile held by a
 * StressConfig. The constructor fills the port, ECG, profile and device combos from that config,
 * then clears HardwareSettingsChanged. After that, the click and selection handlers set the flag
 * whenever the user touches a hardware control. OK first checks the ECG serial port against the
 * treadmill and ergometer ports, then GetDialogData copies every control back into the config.
 * Auto-detect is the one path that writes into the config before OK, so its ECG port stays written
 * even if the dialog is cancelled.
 */
using System;
using System.Drawing;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;

using DORDEREX.Interpretive;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Edits the hardware settings and current profile of the StressConfig passed in, writing into
	/// that same object. HardwareSettingsChanged tells the caller whether any hardware control was
	/// touched.
	/// </summary>
	internal class RtSettingsForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Button OK;
		private System.Windows.Forms.Button Cancel;
		private System.Windows.Forms.GroupBox TreadmillGroup;
		private System.Windows.Forms.ComboBox TreadmillCombo;
		private System.Windows.Forms.Label SerialPortLabel;
		private System.Windows.Forms.ComboBox TmilComCombo;
		private System.Windows.Forms.GroupBox ErgometerGroup;
		private System.Windows.Forms.ComboBox ErgometerCombo;
		private System.Windows.Forms.Label ErgoSerialPortLabel;
		private System.Windows.Forms.ComboBox ErgoComCombo;
		private System.Windows.Forms.GroupBox EcgGroup;
		private System.Windows.Forms.RadioButton UsbRadio;
		private System.Windows.Forms.RadioButton SerialPortRadio;
		private System.Windows.Forms.Label EcgSerialPortLabel;
		private System.Windows.Forms.ComboBox EcgSerialPortCombo;
		private System.Windows.Forms.Button AutoDetectButton;
		private System.Windows.Forms.GroupBox ProfileGroup;
		private System.Windows.Forms.ComboBox ProfileCombo;
		private System.Windows.Forms.Label SettingsLabel;
		/// <summary>
		/// The config being edited. OK_Click, GetDialogData and AutoDetectX_ComSettingOk all write
		/// into the config through this reference.
		/// </summary>
		private StressConfig m_StressConfig;
		private EcgDeviceStatus	m_EcgStatus;
		private bool m_UsingUsbEcg;
		/// <summary>
		/// This is a hidden ActiveX control. The form uses only its detection dialog, its
		/// ComPortSetting value and its ComSettingOk event.
		/// </summary>
		private AxAUTODETECTXLib.AxAutoDetectX AutoDetectX;
		private System.ComponentModel.Container components = null;
		
		/// <summary>
		/// The caller reads this after the dialog closes. It turns true on any touch, even if the
		/// value ends up the same as before, and it stays true after Cancel.
		/// </summary>
		public bool HardwareSettingsChanged;
		public RtSettingsForm(StressConfig StrsCfg, EcgDeviceStatus Stat, bool UsingUsbEcg)
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
			
			m_StressConfig = StrsCfg;
			m_EcgStatus = Stat;
			m_UsingUsbEcg = UsingUsbEcg;
				
			// Port combos hold "COM 1" to "COM 12" at indices 0 to 11, so stored port values are
			// zero-based indices: 3 means "COM 4".
			LoadSerialPortCombo(TmilComCombo, m_StressConfig.HardwareSettings.TreadmillPort);
			LoadSerialPortCombo(ErgoComCombo, m_StressConfig.HardwareSettings.ErgometerPort);
			LoadSerialPortCombo(EcgSerialPortCombo, m_StressConfig.HardwareSettings.EcgPort);
			
			// While the ECG module responds, the live connection type is shown and every
			// connection control is locked, so it cannot be switched mid-connection.
			if (m_EcgStatus == EcgDeviceStatus.Ecg_Connected)
			{
				// The radio shows the live connection type, not the stored UseUsbEcgModule. The
				// stored setting is written back only if OK is pressed.
				if (m_UsingUsbEcg == true)
					UsbRadio.Checked = true;
				else
					SerialPortRadio.Checked = true;
				UsbRadio.Enabled = false;
				EcgSerialPortCombo.Enabled = false;
				SerialPortRadio.Enabled = false;
				AutoDetectButton.Enabled = false;
			}
			else
			{
				// Otherwise the stored setting decides. USB disables the serial port controls, the
				// same way UsbRadio_Click does.
				if (m_StressConfig.HardwareSettings.UseUsbEcgModule == true)
				{
					UsbRadio.Checked = true;
					EcgSerialPortCombo.Enabled = false;
					AutoDetectButton.Enabled = false;
				}
				else
					SerialPortRadio.Checked = true;
			}

			// Any other status keeps the designer title "ECG Module".
			switch (m_EcgStatus)
			{
				case EcgDeviceStatus.Ecg_Connected:
					EcgGroup.Text = GenFunc.LoadString("EcgModuleResponding");
					break;				
				case EcgDeviceStatus.Ecg_Disconnected:
					EcgGroup.Text = GenFunc.LoadString("EcgNotRespondingLabel");
					break;
				case EcgDeviceStatus.Com_Port_Error:
					EcgGroup.Text = GenFunc.LoadString("EcgModuleSerialPortError");
					break;
				case EcgDeviceStatus.Incorrect_Device_Type:
					EcgGroup.Text = GenFunc.LoadString("EcgModuleIncorrectDeviceType");
					break;
			}

			// Items appear in whatever order the dictionary enumerates them. The combo holds the
			// profile objects themselves, so the SelectedItem assignment below must find that same
			// instance.
			foreach (DictionaryEntry sp in m_StressConfig.StressProfiles)
				ProfileCombo.Items.Add(sp.Value);
			
			// The key is CurrentProfile, and GetDialogData writes SelectedProfile.ToString() back
			// into it. The two must match for the selection to round-trip. If nothing is found,
			// the combo has no selection.
			StressProfile sProfile = (StressProfile)m_StressConfig.StressProfiles[m_StressConfig.CurrentProfile];
			if (sProfile != null)
				ProfileCombo.SelectedItem = sProfile;

			// HardwareSettings fills these two combos and chooses their selection. The items must
			// follow the TreadmillType and ErgometerType order, because GetDialogData casts
			// indices back to those enums.
			m_StressConfig.HardwareSettings.LoadTreadmillCombo(TreadmillCombo);
			m_StressConfig.HardwareSettings.LoadErgometerCombo(ErgometerCombo);
			// The reset is needed here. Setting SelectedIndex in LoadSerialPortCombo and in the
			// two device loaders raises the SelectedIndexChanged handlers, which would otherwise
			// report a change before the user did anything.
			HardwareSettingsChanged = false;
		}

		/// <summary>
		/// This only appends items and never clears the list. It is called once per combo, from the
		/// constructor.
		/// </summary>
		private void LoadSerialPortCombo(ComboBox Cbox, int CurSetting)
		{
			string [] PortString = new string [12] {"COM 1", "COM 2", "COM 3", "COM 4", "COM 5", "COM 6", "COM 7", "COM 8", "COM 9", "COM 10", "COM 11", "COM 12"};
			int size = PortString.Length;
			// Unsorted keeps index = port number minus one. Sorting would put "COM 10" before "COM
			// 2".
			Cbox.Sorted = false;
			// Example: CurSetting 9 selects index 9, which is "COM 10".
			for (int i = 0; i < size; i++)
				Cbox.Items.Add(PortString[i]);
			// Out-of-range values such as -1 leave SelectedIndex at -1.
			if ((CurSetting >= 0) && (CurSetting < size))
				Cbox.SelectedIndex = CurSetting;
		}
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(RtSettingsForm));
			this.OK = new System.Windows.Forms.Button();
			this.Cancel = new System.Windows.Forms.Button();
			this.TreadmillGroup = new System.Windows.Forms.GroupBox();
			this.TmilComCombo = new System.Windows.Forms.ComboBox();
			this.SerialPortLabel = new System.Windows.Forms.Label();
			this.TreadmillCombo = new System.Windows.Forms.ComboBox();
			this.ErgometerGroup = new System.Windows.Forms.GroupBox();
			this.ErgoComCombo = new System.Windows.Forms.ComboBox();
			this.ErgoSerialPortLabel = new System.Windows.Forms.Label();
			this.ErgometerCombo = new System.Windows.Forms.ComboBox();
			this.EcgGroup = new System.Windows.Forms.GroupBox();
			this.AutoDetectButton = new System.Windows.Forms.Button();
			this.EcgSerialPortCombo = new System.Windows.Forms.ComboBox();
			this.EcgSerialPortLabel = new System.Windows.Forms.Label();
			this.SerialPortRadio = new System.Windows.Forms.RadioButton();
			this.UsbRadio = new System.Windows.Forms.RadioButton();
			this.ProfileGroup = new System.Windows.Forms.GroupBox();
			this.ProfileCombo = new System.Windows.Forms.ComboBox();
			this.SettingsLabel = new System.Windows.Forms.Label();
			this.AutoDetectX = new AxAUTODETECTXLib.AxAutoDetectX();
			this.TreadmillGroup.SuspendLayout();
			this.ErgometerGroup.SuspendLayout();
			this.EcgGroup.SuspendLayout();
			this.ProfileGroup.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.AutoDetectX)).BeginInit();
			this.SuspendLayout();
			// 
			// OK
			// 
			this.OK.Location = new System.Drawing.Point(108, 328);
			this.OK.Name = "OK";
			this.OK.Size = new System.Drawing.Size(75, 23);
			this.OK.TabIndex = 0;
			this.OK.Text = "OK";
			this.OK.Click += new System.EventHandler(this.OK_Click);
			// 
			// Cancel
			// 
			this.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.Cancel.Location = new System.Drawing.Point(240, 328);
			this.Cancel.Name = "Cancel";
			this.Cancel.Size = new System.Drawing.Size(75, 23);
			this.Cancel.TabIndex = 1;
			this.Cancel.Text = "Cancel";
			// 
			// TreadmillGroup
			// 
			this.TreadmillGroup.Controls.Add(this.TmilComCombo);
			this.TreadmillGroup.Controls.Add(this.SerialPortLabel);
			this.TreadmillGroup.Controls.Add(this.TreadmillCombo);
			this.TreadmillGroup.Location = new System.Drawing.Point(8, 40);
			this.TreadmillGroup.Name = "TreadmillGroup";
			this.TreadmillGroup.Size = new System.Drawing.Size(200, 104);
			this.TreadmillGroup.TabIndex = 2;
			this.TreadmillGroup.TabStop = false;
			this.TreadmillGroup.Text = "Treadmill";
			// 
			// TmilComCombo
			// 
			this.TmilComCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.TmilComCombo.Location = new System.Drawing.Point(100, 64);
			this.TmilComCombo.Name = "TmilComCombo";
			this.TmilComCombo.Size = new System.Drawing.Size(92, 23);
			this.TmilComCombo.TabIndex = 2;
			this.TmilComCombo.SelectedIndexChanged += new System.EventHandler(this.TmilComCombo_SelectedIndexChanged);
			// 
			// SerialPortLabel
			// 
			this.SerialPortLabel.Location = new System.Drawing.Point(12, 64);
			this.SerialPortLabel.Name = "SerialPortLabel";
			this.SerialPortLabel.Size = new System.Drawing.Size(80, 20);
			this.SerialPortLabel.TabIndex = 1;
			this.SerialPortLabel.Text = "Serial Port";
			// 
			// TreadmillCombo
			// 
			this.TreadmillCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.TreadmillCombo.Location = new System.Drawing.Point(12, 28);
			this.TreadmillCombo.Name = "TreadmillCombo";
			this.TreadmillCombo.Size = new System.Drawing.Size(180, 23);
			this.TreadmillCombo.TabIndex = 0;
			this.TreadmillCombo.SelectedIndexChanged += new System.EventHandler(this.TreadmillCombo_SelectedIndexChanged);
			// 
			// ErgometerGroup
			// 
			this.ErgometerGroup.Controls.Add(this.ErgoComCombo);
			this.ErgometerGroup.Controls.Add(this.ErgoSerialPortLabel);
			this.ErgometerGroup.Controls.Add(this.ErgometerCombo);
			this.ErgometerGroup.Location = new System.Drawing.Point(216, 40);
			this.ErgometerGroup.Name = "ErgometerGroup";
			this.ErgometerGroup.Size = new System.Drawing.Size(200, 104);
			this.ErgometerGroup.TabIndex = 3;
			this.ErgometerGroup.TabStop = false;
			this.ErgometerGroup.Text = "Bicycle Ergometer";
			// 
			// ErgoComCombo
			// 
			this.ErgoComCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.ErgoComCombo.Location = new System.Drawing.Point(100, 60);
			this.ErgoComCombo.Name = "ErgoComCombo";
			this.ErgoComCombo.Size = new System.Drawing.Size(92, 23);
			this.ErgoComCombo.TabIndex = 3;
			this.ErgoComCombo.SelectedIndexChanged += new System.EventHandler(this.ErgoComCombo_SelectedIndexChanged);
			// 
			// ErgoSerialPortLabel
			// 
			this.ErgoSerialPortLabel.Location = new System.Drawing.Point(12, 64);
			this.ErgoSerialPortLabel.Name = "ErgoSerialPortLabel";
			this.ErgoSerialPortLabel.Size = new System.Drawing.Size(80, 20);
			this.ErgoSerialPortLabel.TabIndex = 1;
			this.ErgoSerialPortLabel.Text = "Serial Port";
			// 
			// ErgometerCombo
			// 
			this.ErgometerCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.ErgometerCombo.Location = new System.Drawing.Point(12, 28);
			this.ErgometerCombo.Name = "ErgometerCombo";
			this.ErgometerCombo.Size = new System.Drawing.Size(180, 23);
			this.ErgometerCombo.TabIndex = 0;
			this.ErgometerCombo.SelectedIndexChanged += new System.EventHandler(this.ErgometerCombo_SelectedIndexChanged);
			// 
			// EcgGroup
			// 
			this.EcgGroup.Controls.Add(this.AutoDetectButton);
			this.EcgGroup.Controls.Add(this.EcgSerialPortCombo);
			this.EcgGroup.Controls.Add(this.EcgSerialPortLabel);
			this.EcgGroup.Controls.Add(this.SerialPortRadio);
			this.EcgGroup.Controls.Add(this.UsbRadio);
			this.EcgGroup.Location = new System.Drawing.Point(12, 152);
			this.EcgGroup.Name = "EcgGroup";
			this.EcgGroup.Size = new System.Drawing.Size(232, 156);
			this.EcgGroup.TabIndex = 4;
			this.EcgGroup.TabStop = false;
			this.EcgGroup.Text = "ECG Module";
			// 
			// AutoDetectButton
			// 
			this.AutoDetectButton.Location = new System.Drawing.Point(124, 124);
			this.AutoDetectButton.Name = "AutoDetectButton";
			this.AutoDetectButton.Size = new System.Drawing.Size(92, 23);
			this.AutoDetectButton.TabIndex = 4;
			this.AutoDetectButton.Text = "Auto Detect";
			this.AutoDetectButton.Click += new System.EventHandler(this.AutoDetectButton_Click);
			// 
			// EcgSerialPortCombo
			// 
			this.EcgSerialPortCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.EcgSerialPortCombo.Location = new System.Drawing.Point(124, 88);
			this.EcgSerialPortCombo.Name = "EcgSerialPortCombo";
			this.EcgSerialPortCombo.Size = new System.Drawing.Size(92, 23);
			this.EcgSerialPortCombo.TabIndex = 3;
			this.EcgSerialPortCombo.SelectedIndexChanged += new System.EventHandler(this.EcgSerialPortCombo_SelectedIndexChanged);
			// 
			// EcgSerialPortLabel
			// 
			this.EcgSerialPortLabel.Location = new System.Drawing.Point(36, 88);
			this.EcgSerialPortLabel.Name = "EcgSerialPortLabel";
			this.EcgSerialPortLabel.Size = new System.Drawing.Size(80, 20);
			this.EcgSerialPortLabel.TabIndex = 2;
			this.EcgSerialPortLabel.Text = "Serial Port";
			// 
			// SerialPortRadio
			// 
			this.SerialPortRadio.Location = new System.Drawing.Point(20, 60);
			this.SerialPortRadio.Name = "SerialPortRadio";
			this.SerialPortRadio.Size = new System.Drawing.Size(136, 24);
			this.SerialPortRadio.TabIndex = 1;
			this.SerialPortRadio.Text = "Serial Port Version";
			this.SerialPortRadio.Click += new System.EventHandler(this.SerialPortRadio_Click);
			// 
			// UsbRadio
			// 
			this.UsbRadio.Location = new System.Drawing.Point(20, 32);
			this.UsbRadio.Name = "UsbRadio";
			this.UsbRadio.Size = new System.Drawing.Size(104, 24);
			this.UsbRadio.TabIndex = 0;
			this.UsbRadio.Text = "USB Version";
			this.UsbRadio.Click += new System.EventHandler(this.UsbRadio_Click);
			// 
			// ProfileGroup
			// 
			this.ProfileGroup.Controls.Add(this.ProfileCombo);
			this.ProfileGroup.Location = new System.Drawing.Point(252, 152);
			this.ProfileGroup.Name = "ProfileGroup";
			this.ProfileGroup.Size = new System.Drawing.Size(164, 80);
			this.ProfileGroup.TabIndex = 5;
			this.ProfileGroup.TabStop = false;
			this.ProfileGroup.Text = "Profile";
			// 
			// ProfileCombo
			// 
			this.ProfileCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.ProfileCombo.Location = new System.Drawing.Point(8, 32);
			this.ProfileCombo.Name = "ProfileCombo";
			this.ProfileCombo.Size = new System.Drawing.Size(148, 23);
			this.ProfileCombo.TabIndex = 0;
			// 
			// SettingsLabel
			// 
			this.SettingsLabel.BackColor = System.Drawing.SystemColors.ActiveCaption;
			this.SettingsLabel.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.SettingsLabel.ForeColor = System.Drawing.SystemColors.ActiveCaptionText;
			this.SettingsLabel.Location = new System.Drawing.Point(0, 0);
			this.SettingsLabel.Name = "SettingsLabel";
			this.SettingsLabel.Size = new System.Drawing.Size(424, 24);
			this.SettingsLabel.TabIndex = 6;
			this.SettingsLabel.Text = "Settings";
			this.SettingsLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// AutoDetectX
			// 
			this.AutoDetectX.Enabled = true;
			this.AutoDetectX.Location = new System.Drawing.Point(12, 312);
			this.AutoDetectX.Name = "AutoDetectX";
			this.AutoDetectX.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("AutoDetectX.OcxState")));
			this.AutoDetectX.Size = new System.Drawing.Size(36, 32);
			this.AutoDetectX.TabIndex = 7;
			this.AutoDetectX.Visible = false;
			this.AutoDetectX.ComSettingOk += new System.EventHandler(this.AutoDetectX_ComSettingOk);
			// 
			// RtSettingsForm
			// 
			this.AcceptButton = this.OK;
			this.AutoScaleBaseSize = new System.Drawing.Size(6, 14);
			this.CancelButton = this.Cancel;
			this.ClientSize = new System.Drawing.Size(422, 359);
			this.ControlBox = false;
			this.Controls.Add(this.AutoDetectX);
			this.Controls.Add(this.SettingsLabel);
			this.Controls.Add(this.ProfileGroup);
			this.Controls.Add(this.EcgGroup);
			this.Controls.Add(this.ErgometerGroup);
			this.Controls.Add(this.TreadmillGroup);
			this.Controls.Add(this.Cancel);
			this.Controls.Add(this.OK);
			this.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.Name = "RtSettingsForm";
			this.ShowInTaskbar = false;
			this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
			this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
			this.TreadmillGroup.ResumeLayout(false);
			this.ErgometerGroup.ResumeLayout(false);
			this.EcgGroup.ResumeLayout(false);
			this.ProfileGroup.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.AutoDetectX)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// The detected port comes back through AutoDetectX_ComSettingOk, not from DisplayDialog.
		/// </summary>
		private void AutoDetectButton_Click(object sender, System.EventArgs e)
		{
			AutoDetectX.SetDeviceType(0);
			AutoDetectX.DisplayDialog();
		}

		/// <summary>
		/// This runs when the control reports a port from its dialog. Setting SelectedIndex also
		/// raises EcgSerialPortCombo_SelectedIndexChanged.
		/// </summary>
		private void AutoDetectX_ComSettingOk(object sender, System.EventArgs e)
		{
			// This writes the ECG port into the configuration immediately, not only when
			// GetDialogData runs.
			m_StressConfig.HardwareSettings.EcgPort = AutoDetectX.ComPortSetting;
			// ComPortSetting is used as a combo index, so it must lie in 0 to 11.
			EcgSerialPortCombo.SelectedIndex = AutoDetectX.ComPortSetting;
			HardwareSettingsChanged = true;
		}

		/// <summary>
		/// Only Click is handled, not CheckedChanged. Setting Checked in the constructor therefore
		/// does not mark the settings as changed.
		/// </summary>
		private void UsbRadio_Click(object sender, System.EventArgs e)
		{
			EcgSerialPortCombo.Enabled = false;
			AutoDetectButton.Enabled = false;
			HardwareSettingsChanged = true;
		}

		private void SerialPortRadio_Click(object sender, System.EventArgs e)
		{
			EcgSerialPortCombo.Enabled = true;
			AutoDetectButton.Enabled = true;
			HardwareSettingsChanged = true;
		}

		private void OK_Click(object sender, System.EventArgs e)
		{
			string AlertMessage;
			string AlertTitle;

			AlertMessage = "";
			AlertTitle = GenFunc.LoadString("Error");
			// Only the ECG port is compared with the other two. Treadmill and ergometer ports are
			// never compared with each other.
			if (UsbRadio.Checked == false)
			{
				// Example: ECG and treadmill both at index 3 ("COM 4") shows the error, focuses
				// the treadmill combo and returns without saving. Two combos with no selection are
				// both -1, so they also count as a clash.
				if (EcgSerialPortCombo.SelectedIndex == TmilComCombo.SelectedIndex)
				{
					AlertMessage = GenFunc.LoadString("EcgSerialPortSameAsTreadmill");
					MessageBox.Show(AlertMessage, AlertTitle);
					TmilComCombo.Focus();
					return;
				}
			
				if (EcgSerialPortCombo.SelectedIndex == ErgoComCombo.SelectedIndex)
				{
					AlertMessage = GenFunc.LoadString("EcgSerialPortSameAsErgometer");
					MessageBox.Show(AlertMessage, AlertTitle);
					ErgoComCombo.Focus();
					return;
				}
				// Both branches save through GetDialogData, so USB mode skips only the port clash
				// checks.
				GetDialogData();
			}
			else
				GetDialogData();
			// OK has no designer DialogResult, so the early returns above keep the dialog open.
			DialogResult = DialogResult.OK;
			Close();

		}

		/// <summary>
		/// The enum casts rely on combo item i matching enum value i. EcgPort is saved even when
		/// USB is chosen.
		/// </summary>
		private void GetDialogData()
		{
			HardwareSettings HwSettings = m_StressConfig.HardwareSettings;
			
			HwSettings.TreadmillType = (TreadmillType)TreadmillCombo.SelectedIndex;
			// Port values are stored as zero-based combo indices, and -1 is stored if nothing is
			// selected.
			HwSettings.TreadmillPort = TmilComCombo.SelectedIndex;
			HwSettings.ErgometerType = (ErgometerType)ErgometerCombo.SelectedIndex;			
			HwSettings.ErgometerPort = ErgoComCombo.SelectedIndex;
			HwSettings.UseUsbEcgModule = UsbRadio.Checked;
			HwSettings.EcgPort = EcgSerialPortCombo.SelectedIndex;
			
			// With no profile selected, the stored current profile is kept.
			StressProfile SelectedProfile = (StressProfile)ProfileCombo.SelectedItem;
			if (SelectedProfile != null)
				m_StressConfig.CurrentProfile = SelectedProfile.ToString();

		}

		/// <summary>
		/// Each SelectedIndexChanged handler below just raises the flag. None of them compares the
		/// new selection with the stored setting.
		/// </summary>
		private void TreadmillCombo_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			HardwareSettingsChanged = true;
		}

		private void EcgSerialPortCombo_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			HardwareSettingsChanged = true;
		}

		private void TmilComCombo_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			HardwareSettingsChanged = true;
		}

		private void ErgometerCombo_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			HardwareSettingsChanged = true;
		}

		private void ErgoComCombo_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			HardwareSettingsChanged = true;
		}
	}
}
