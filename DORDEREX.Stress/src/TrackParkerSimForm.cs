/*
 * Simulates a treadmill controller on a serial port. Connect opens the chosen COM port and starts
 * a 50 ms timer. Each tick reads one burst of bytes and passes it to SendResponse, which
 * dispatches on the first byte and may write a reply. Set-speed and set-grade commands update
 * cached reply messages, so later speed or grade requests echo the last values set. The status
 * label shows Responding once a message is handled and falls back to Not Responding after 500 ms
 * with no message.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
	internal class TrackParkerSimForm : System.Windows.Forms.Form
	{
		/// <summary>
		/// Each ReadFile takes at most 8 bytes, and one read is handled as one message.
		/// </summary>
		private const int ReceiveBufLen = 8;
		private const int TransmitBufLen = 8;
		/// <summary>
		/// Speed and grade messages are a command byte plus four digit characters, both as received
		/// and as sent back.
		/// </summary>
		private const int SpeedGradeMsgLen = 5;
		const byte	Start_Belt_CDS_Enabled		= 0xa0;
		const byte	Stop_Belt					= 0xa2;
		const byte	Set_Speed					= 0xa3;
		const byte	Set_Grade					= 0xa4;
		const byte	Auto_Stop					= 0xaa;

		const byte	Ack_Start_CDS_Enabled		= 0xb0;
		const byte	Ack_Stop_Belt				= 0xb2;
		const byte	Ack_Set_Speed				= 0xb3;
		const byte	Ack_Set_Grade				= 0xb4;
		const byte  Ack_Auto_Stop				= 0xba;
		const byte  Input_Data_Out_Of_Range		= 0xbe;
		const byte  Illegal_Command				= 0xbf;

		const byte	Request_Belt_Status			= 0xc0;
		const byte	Request_Actual_Speed		= 0xc1;
		const byte	Request_Actual_Grade		= 0xc2;

		const byte	Ack_Belt_Status				= 0xd0;
		const byte	Current_Belt_Speed			= 0xd1;
		const byte	Current_Grade				= 0xd2;

		private System.Windows.Forms.Button Exit;
		private System.Windows.Forms.Label StatusLabel;
		private System.Windows.Forms.Label Status;
		private System.Windows.Forms.Label SpeedSettingLabel;
		private System.Windows.Forms.Label SpeedSetting;
		private System.Windows.Forms.Label GradeSettingLabel;
		private System.Windows.Forms.Label GradeSetting;
		private System.Windows.Forms.Button ConnectButton;
		private System.Windows.Forms.ComboBox ComPortCombo;
		private System.Windows.Forms.Label ComPortLabel;
		private System.Windows.Forms.CheckBox EnableACK;
		private System.Timers.Timer timer1;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		/// <summary>
		/// A value of -1 means no port is open. Every handler compares against a new IntPtr(-1) to
		/// decide whether the port is open.
		/// </summary>
		private nint m_idComDev = new System.IntPtr(-1);
		private int m_ComPort;
		private byte[] m_ReceiveBuf;
		private byte[] m_TransmitBuf;
		/// <summary>
		/// Tracks what the status label last showed, so the label is only rewritten when the state
		/// changes.
		/// </summary>
		private bool m_StressResponding;
		private DateTime m_LastMessageReceived = DateTime.Now;

		/// <summary>
		/// Byte 0 of each message is set once in the constructor. Bytes 1-4 are copied from the
		/// last valid set command; before any set command they are zero bytes.
		/// </summary>
		byte[] m_CurrentSpeedMsg;
		byte[] m_CurrentGradeMsg;

		public TrackParkerSimForm()
		{
			InitializeComponent();
			m_ReceiveBuf = new byte[ReceiveBufLen];
			m_TransmitBuf = new byte[TransmitBufLen];
			m_CurrentSpeedMsg = new byte[SpeedGradeMsgLen];
			m_CurrentSpeedMsg[0] = Current_Belt_Speed;
			m_CurrentGradeMsg = new byte[SpeedGradeMsgLen];
			m_CurrentGradeMsg[0] = Current_Grade;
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
			this.Exit = new System.Windows.Forms.Button();
			this.StatusLabel = new System.Windows.Forms.Label();
			this.Status = new System.Windows.Forms.Label();
			this.SpeedSettingLabel = new System.Windows.Forms.Label();
			this.SpeedSetting = new System.Windows.Forms.Label();
			this.GradeSettingLabel = new System.Windows.Forms.Label();
			this.GradeSetting = new System.Windows.Forms.Label();
			this.ConnectButton = new System.Windows.Forms.Button();
			this.ComPortCombo = new System.Windows.Forms.ComboBox();
			this.ComPortLabel = new System.Windows.Forms.Label();
			this.EnableACK = new System.Windows.Forms.CheckBox();
			this.timer1 = new System.Timers.Timer();
			((System.ComponentModel.ISupportInitialize)(this.timer1)).BeginInit();
			this.SuspendLayout();
			// 
			// Exit
			// 
			this.Exit.Location = new System.Drawing.Point(112, 280);
			this.Exit.Name = "Exit";
			this.Exit.TabIndex = 0;
			this.Exit.Text = "Exit";
			this.Exit.Click += new System.EventHandler(this.Exit_Click);
			// 
			// StatusLabel
			// 
			this.StatusLabel.Location = new System.Drawing.Point(8, 24);
			this.StatusLabel.Name = "StatusLabel";
			this.StatusLabel.Size = new System.Drawing.Size(72, 24);
			this.StatusLabel.TabIndex = 1;
			this.StatusLabel.Text = "Status";
			// 
			// Status
			// 
			this.Status.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.Status.Location = new System.Drawing.Point(88, 24);
			this.Status.Name = "Status";
			this.Status.Size = new System.Drawing.Size(200, 23);
			this.Status.TabIndex = 2;
			this.Status.Text = "Not Connected";
			// 
			// SpeedSettingLabel
			// 
			this.SpeedSettingLabel.Location = new System.Drawing.Point(8, 72);
			this.SpeedSettingLabel.Name = "SpeedSettingLabel";
			this.SpeedSettingLabel.Size = new System.Drawing.Size(112, 23);
			this.SpeedSettingLabel.TabIndex = 3;
			this.SpeedSettingLabel.Text = "Speed Setting";
			// 
			// SpeedSetting
			// 
			this.SpeedSetting.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.SpeedSetting.Location = new System.Drawing.Point(136, 72);
			this.SpeedSetting.Name = "SpeedSetting";
			this.SpeedSetting.Size = new System.Drawing.Size(64, 23);
			this.SpeedSetting.TabIndex = 4;
			// 
			// GradeSettingLabel
			// 
			this.GradeSettingLabel.Location = new System.Drawing.Point(8, 112);
			this.GradeSettingLabel.Name = "GradeSettingLabel";
			this.GradeSettingLabel.Size = new System.Drawing.Size(112, 23);
			this.GradeSettingLabel.TabIndex = 5;
			this.GradeSettingLabel.Text = "Grade Setting";
			// 
			// GradeSetting
			// 
			this.GradeSetting.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.GradeSetting.Location = new System.Drawing.Point(136, 112);
			this.GradeSetting.Name = "GradeSetting";
			this.GradeSetting.Size = new System.Drawing.Size(64, 23);
			this.GradeSetting.TabIndex = 6;
			// 
			// ConnectButton
			// 
			this.ConnectButton.Location = new System.Drawing.Point(96, 200);
			this.ConnectButton.Name = "ConnectButton";
			this.ConnectButton.Size = new System.Drawing.Size(104, 23);
			this.ConnectButton.TabIndex = 16;
			this.ConnectButton.Text = "Connect";
			this.ConnectButton.Click += new System.EventHandler(this.ConnectButton_Click);
			// 
			// ComPortCombo
			// 
			this.ComPortCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.ComPortCombo.Items.AddRange(new object[] {
															  "COM 1",
															  "COM 2",
															  "COM 3",
															  "COM 4",
															  "COM 5",
															  "COM 6",
															  "COM 7",
															  "COM 8",
															  "COM 9",
															  "COM 10",
															  "COM 11",
															  "COM 12",
															  "COM 13",
															  "COM 14",
															  "COM 15",
															  "COM 16"});
			this.ComPortCombo.Location = new System.Drawing.Point(96, 168);
			this.ComPortCombo.Name = "ComPortCombo";
			this.ComPortCombo.Size = new System.Drawing.Size(104, 26);
			this.ComPortCombo.TabIndex = 15;
			// 
			// ComPortLabel
			// 
			this.ComPortLabel.Location = new System.Drawing.Point(8, 168);
			this.ComPortLabel.Name = "ComPortLabel";
			this.ComPortLabel.Size = new System.Drawing.Size(80, 23);
			this.ComPortLabel.TabIndex = 17;
			this.ComPortLabel.Text = "COM Port";
			// 
			// EnableACK
			// 
			this.EnableACK.Location = new System.Drawing.Point(8, 240);
			this.EnableACK.Name = "EnableACK";
			this.EnableACK.Size = new System.Drawing.Size(120, 24);
			this.EnableACK.TabIndex = 18;
			this.EnableACK.Text = "Enable ACK";
			// 
			// timer1
			// 
			this.timer1.Interval = 50;
			this.timer1.SynchronizingObject = this;
			this.timer1.Elapsed += new System.Timers.ElapsedEventHandler(this.timer1_Elapsed);
			// 
			// TrackParkerSimForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(8, 19);
			this.ClientSize = new System.Drawing.Size(292, 317);
			this.ControlBox = false;
			this.Controls.Add(this.EnableACK);
			this.Controls.Add(this.ConnectButton);
			this.Controls.Add(this.ComPortCombo);
			this.Controls.Add(this.ComPortLabel);
			this.Controls.Add(this.GradeSetting);
			this.Controls.Add(this.GradeSettingLabel);
			this.Controls.Add(this.SpeedSetting);
			this.Controls.Add(this.SpeedSettingLabel);
			this.Controls.Add(this.Status);
			this.Controls.Add(this.StatusLabel);
			this.Controls.Add(this.Exit);
			this.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Name = "TrackParkerSimForm";
			this.ShowInTaskbar = false;
			this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Trackmaster/ Parker Treadmill Simulator";
			this.Load += new System.EventHandler(this.TrackParkerSimForm_Load);
			((System.ComponentModel.ISupportInitialize)(this.timer1)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion

		private void ConnectButton_Click(object sender, System.EventArgs e)
		{
			// The same button opens the port when none is open and closes it otherwise.
			if (m_idComDev == new System.IntPtr(-1))
			{
				// The combo index is passed to OpenSimpleConnection unchanged;
				// TrackParkerSimForm_Load preselects index 0.
				m_ComPort = ComPortCombo.SelectedIndex;
				m_idComDev = Win32Com.OpenSimpleConnection(m_ComPort, 4800, true, true, Win32Com.Parity.none, 100);
				if (m_idComDev != new System.IntPtr(-1))
				{
					// The port is open but nothing has been handled yet, so the status starts as
					// Not Responding.
					Status.Text = "Not Responding";
					ComPortCombo.Enabled = false;
					ConnectButton.Text = "Disconnect";
					timer1.Enabled = true;
				}
				else
				{
					Status.Text = "Open COM port failed";
				}
			}
			else
			{
				Win32Com.CloseHandle(m_idComDev);
				timer1.Enabled = false;
				Status.Text = "Not Connected";
				ConnectButton.Text = "Connect";
				// Resetting the handle to -1 makes the next click reopen the port, and it stops
				// Exit from closing the handle a second time.
				m_idComDev = new System.IntPtr(-1);
				ComPortCombo.Enabled = true;
			}		
		}

		private void Exit_Click(object sender, System.EventArgs e)
		{
			if (m_idComDev != new System.IntPtr(-1))
				Win32Com.CloseHandle(m_idComDev);			
			
			Close();
		}

		private void timer1_Elapsed(object sender, System.Timers.ElapsedEventArgs e)
		{
			timer1.Enabled = false;

			if (m_idComDev != new System.IntPtr(-1))
			{
				uint BytesRead = 0;
				if (Win32Com.ReadFile(m_idComDev, m_ReceiveBuf, (uint)m_ReceiveBuf.Length, out BytesRead, System.IntPtr.Zero) && BytesRead > 0)
				{
					bool bSendResponse = SendResponse(BytesRead);
					if (bSendResponse)
					{
						m_LastMessageReceived = System.DateTime.Now;
						if (!m_StressResponding)
						{
							m_StressResponding = true;
							Status.Text = "Responding";
						}
					}
				}

				// Example: if the last message was handled at t=0, a tick at t=550 ms switches the
				// status to Not Responding.
				if ((System.DateTime.Now - m_LastMessageReceived).TotalMilliseconds > 500 && m_StressResponding)
				{
					m_StressResponding = false;
					Status.Text = "Not Responding";
				}
			}		
		
			timer1.Enabled = true;
		}

		private bool SendResponse(uint BytesReceived)
		{
			uint BytesToTransmit = 0;
			bool bSendResponse = true;
			uint BytesTransmitted = 0;

			// Only the first byte selects the response. Any extra bytes after a one-byte command
			// are ignored.
			switch (m_ReceiveBuf[0]) //Response based on valid commands
			{
				case Start_Belt_CDS_Enabled:
					m_TransmitBuf[0] = Ack_Start_CDS_Enabled;
					BytesToTransmit = 1;
					break;

				case Stop_Belt:
					m_TransmitBuf[0] = Ack_Stop_Belt;
					BytesToTransmit = 1;
					break;

				case Set_Speed:
					// A Set_Speed read that is not exactly 5 bytes sends nothing and changes
					// nothing. It still counts as a received message, because bSendResponse stays
					// true.
					if (BytesReceived == SpeedGradeMsgLen)
					{
						for (int i=1; i<SpeedGradeMsgLen; i++)
							m_CurrentSpeedMsg[i] = m_ReceiveBuf[i];
					
						m_TransmitBuf[0] = Ack_Set_Speed;
						
						DisplaySpeedOrGrade(m_CurrentSpeedMsg, ref SpeedSetting);	
					
						BytesToTransmit = 1;
					}
					break;

				case Set_Grade:
					if (BytesReceived == SpeedGradeMsgLen)
					{
						for (int i=1; i<SpeedGradeMsgLen; i++)
							m_CurrentGradeMsg[i] = m_ReceiveBuf[i];
					
						m_TransmitBuf[0] = Ack_Set_Grade;
					
						DisplaySpeedOrGrade(m_CurrentGradeMsg, ref GradeSetting);						

						BytesToTransmit = 1;
					}
					break;

				case Auto_Stop:
					m_TransmitBuf[0] = Ack_Auto_Stop;
					BytesToTransmit = 1;
					break;

				case Request_Belt_Status:
					m_TransmitBuf[0] = Ack_Belt_Status;
					m_TransmitBuf[1] = 0x32; // fake status code for Stress
					BytesToTransmit = 2;
					break;

				case Request_Actual_Speed:
					// The cached 5-byte message is written directly, whether or not Enable ACK is
					// checked.
					Win32Com.WriteFile(m_idComDev, m_CurrentSpeedMsg, SpeedGradeMsgLen, out BytesTransmitted, System.IntPtr.Zero);
					BytesToTransmit = 0;
					break;

				case Request_Actual_Grade:
					Win32Com.WriteFile(m_idComDev, m_CurrentGradeMsg, SpeedGradeMsgLen, out BytesTransmitted, System.IntPtr.Zero);
					BytesToTransmit = 0;
					break;

				// Any other first byte, including reply codes, gets Illegal_Command.
				default:
					m_TransmitBuf[0] = Illegal_Command;
					BytesToTransmit = 1;
					break;
			}//switch (m_ReceiveBuf[0])

			// With Enable ACK unchecked, no one-byte acks or belt status are written. Settings are
			// still stored and displayed.
			if (BytesToTransmit > 0)
			{
				if (EnableACK.Checked)
				{
					Win32Com.WriteFile(m_idComDev, m_TransmitBuf, BytesToTransmit, out BytesTransmitted, System.IntPtr.Zero);
				}
			}
			return bSendResponse;
		}

		private void DisplaySpeedOrGrade(byte[] Msg, ref System.Windows.Forms.Label Lbl)
		{
			double Value = 0;

			// Each digit character minus '0' gives its value. Example: '0','3','5','2' builds 0,
			// 3, 35, 352, and dividing by 10 gives 35.2.
			Value = Msg[1] - '0';
			for (int i=2; i< SpeedGradeMsgLen; i++)
				Value = (Value * 10) + Msg[i] - '0';

			Value = Value / 10;

			Lbl.Text = Value.ToString("0.0");
		}

		private void TrackParkerSimForm_Load(object sender, System.EventArgs e)
		{
			// These defaults mean Connect uses the first listed port and replies are enabled
			// unless the user changes them.
			EnableACK.Checked = true;
			ComPortCombo.SelectedIndex = 0;
		}

	}
}
