/*
 * Hosts an RtEcgPanel with a column of twelve lead labels to its left and keeps their text,
 * position and colour in step with the panel's lead data. The constructor scales the panel and
 * labels, marks every lead as on, takes the panel's lead data and lays out the labels. Property
 * setters mostly pass straight through to the panel, but a new lead group also re-lays out the
 * labels. SetEcgLeadStatus records a status per lead and recolours each channel showing that lead.
 * Clicking a label opens a lead chooser, and a new choice is written into the lead data before the
 * panel restarts drawing.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Shows up to 12 ECG channels in EcgPanel. Each channel has a clickable label on its left,
	/// coloured by electrode status, that opens a lead chooser for that channel.
	/// </summary>
	internal class RtEcgControl : System.Windows.Forms.UserControl
	{
		/// <summary>
		/// Turns design-time offsets into display offsets, both here and for the 40-unit margin in
		/// ResizeEcgPanel.
		/// </summary>
		private Scaling m_Scaling;
		/// <summary>
		/// Per-channel lead indices (m_LeadIdxs) and label texts (m_LeadLabels) are read and
		/// written through this field.
		/// </summary>
		private LeadData m_LeadData;
		/// <summary>
		/// Entry i is the label for channel i, so it shares an index with m_LeadData.m_LeadIdxs and
		/// m_LeadData.m_LeadLabels.
		/// </summary>
		private Label[] m_LeadLabels;
		/// <summary>
		/// Read by SetupLeadLabels and DoSingleLeadSelection to colour a channel by the lead it
		/// shows, and written only by SetEcgLeadStatus.
		/// </summary>
		private ECG_LEAD_STATUS[] m_LeadStatus;

		#region Designer support
		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;
		/// <summary>
		/// Drawing surface that Standard12Lead, RtLeadGroup, SweepSpeed, Gain and DrawSample all
		/// forward to.
		/// </summary>
		private RtEcgPanel EcgPanel;
		private System.Windows.Forms.Label Ch1Label;
		private System.Windows.Forms.Label Ch2Label;
		private System.Windows.Forms.Label Ch3Label;
		private System.Windows.Forms.Label Ch4Label;
		private System.Windows.Forms.Label Ch5Label;
		private System.Windows.Forms.Label Ch6Label;
		private System.Windows.Forms.Label Ch7Label;
		private System.Windows.Forms.Label Ch8Label;
		private System.Windows.Forms.Label Ch9Label;
		private System.Windows.Forms.Label Ch10Label;
		private System.Windows.Forms.Label Ch11Label;
		private System.Windows.Forms.Label Ch12Label;

		public RtEcgControl()
		{
			InitializeComponent();

			m_Scaling = new Scaling();
			// EcgPanel starts 40 units from the left, scaled, to leave room for the 36-wide lead
			// labels. ResizeEcgPanel keeps the same margin.
			m_Scaling.ScaleControl( EcgPanel, 40, 0, null );

			// Indexed by STD_12_LEADS value, not by channel. All leads start as LEAD_ON, so labels
			// stay green until a status arrives.
			m_LeadStatus = new ECG_LEAD_STATUS[12];
			for ( int i = 0; i < 12; i++ )
				m_LeadStatus[i] = ECG_LEAD_STATUS.LEAD_ON;

			// Must follow InitializeComponent, since EcgPanel is created there. Lead indices and
			// labels edited through m_LeadData decide what each channel shows.
			m_LeadData = EcgPanel.m_LeadData;

			// These offsets only place the labels at first. SetupLeadLabels later recomputes every
			// Top from the panel height.
			m_Scaling.ScaleControl( Ch1Label, 0, 20, null );
			m_Scaling.ScaleControl( Ch2Label, 0, 70, null );
			m_Scaling.ScaleControl( Ch3Label, 0, 120, null );
			m_Scaling.ScaleControl( Ch4Label, 0, 170, null );
			m_Scaling.ScaleControl( Ch5Label, 0, 220, null );
			m_Scaling.ScaleControl( Ch6Label, 0, 270, null );
			m_Scaling.ScaleControl( Ch7Label, 0, 320, null );
			m_Scaling.ScaleControl( Ch8Label, 0, 370, null );
			m_Scaling.ScaleControl( Ch9Label, 0, 420, null );
			m_Scaling.ScaleControl( Ch10Label, 0, 470, null );
			m_Scaling.ScaleControl( Ch11Label, 0, 520, null );
			m_Scaling.ScaleControl( Ch12Label, 0, 570, null );

			// Array position is the channel index the click handlers pass to
			// DoSingleLeadSelection.
			m_LeadLabels = new Label[12];
			m_LeadLabels[0] = Ch1Label;
			m_LeadLabels[1] = Ch2Label;
			m_LeadLabels[2] = Ch3Label;
			m_LeadLabels[3] = Ch4Label;
			m_LeadLabels[4] = Ch5Label;
			m_LeadLabels[5] = Ch6Label;
			m_LeadLabels[6] = Ch7Label;
			m_LeadLabels[7] = Ch8Label;
			m_LeadLabels[8] = Ch9Label;
			m_LeadLabels[9] = Ch10Label;
			m_LeadLabels[10] = Ch11Label;
			m_LeadLabels[11] = Ch12Label;

			// Must run last, because it reads both m_LeadLabels and m_LeadStatus.
			SetupLeadLabels();
		}

		/// <summary>
		/// Frees only the designer container; the base call disposes the child labels and the
		/// panel.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if( components != null )
					components.Dispose();
			}
			base.Dispose( disposing );
		}

		#region Component Designer generated code
		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.Ch1Label = new System.Windows.Forms.Label();
			this.Ch2Label = new System.Windows.Forms.Label();
			this.Ch3Label = new System.Windows.Forms.Label();
			this.Ch4Label = new System.Windows.Forms.Label();
			this.Ch5Label = new System.Windows.Forms.Label();
			this.Ch6Label = new System.Windows.Forms.Label();
			this.Ch7Label = new System.Windows.Forms.Label();
			this.Ch8Label = new System.Windows.Forms.Label();
			this.Ch9Label = new System.Windows.Forms.Label();
			this.Ch10Label = new System.Windows.Forms.Label();
			this.Ch11Label = new System.Windows.Forms.Label();
			this.Ch12Label = new System.Windows.Forms.Label();
			this.EcgPanel = new RtEcgPanel();
			this.SuspendLayout();
			// 
			// Ch1Label
			// 
			this.Ch1Label.BackColor = System.Drawing.Color.Green;
			this.Ch1Label.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.Ch1Label.Cursor = System.Windows.Forms.Cursors.Hand;
			this.Ch1Label.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Ch1Label.ForeColor = System.Drawing.Color.White;
			this.Ch1Label.Location = new System.Drawing.Point(0, 20);
			this.Ch1Label.Name = "Ch1Label";
			this.Ch1Label.Size = new System.Drawing.Size(36, 16);
			this.Ch1Label.TabIndex = 1;
			this.Ch1Label.Text = "I";
			this.Ch1Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.Ch1Label.Click += new System.EventHandler(this.Ch1Label_Click);
			// 
			// Ch2Label
			// 
			this.Ch2Label.BackColor = System.Drawing.Color.Green;
			this.Ch2Label.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.Ch2Label.Cursor = System.Windows.Forms.Cursors.Hand;
			this.Ch2Label.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Ch2Label.ForeColor = System.Drawing.Color.White;
			this.Ch2Label.Location = new System.Drawing.Point(0, 54);
			this.Ch2Label.Name = "Ch2Label";
			this.Ch2Label.Size = new System.Drawing.Size(36, 16);
			this.Ch2Label.TabIndex = 2;
			this.Ch2Label.Text = "II";
			this.Ch2Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.Ch2Label.Click += new System.EventHandler(this.Ch2Label_Click);
			// 
			// Ch3Label
			// 
			this.Ch3Label.BackColor = System.Drawing.Color.Green;
			this.Ch3Label.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.Ch3Label.Cursor = System.Windows.Forms.Cursors.Hand;
			this.Ch3Label.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Ch3Label.ForeColor = System.Drawing.Color.White;
			this.Ch3Label.Location = new System.Drawing.Point(0, 88);
			this.Ch3Label.Name = "Ch3Label";
			this.Ch3Label.Size = new System.Drawing.Size(36, 16);
			this.Ch3Label.TabIndex = 3;
			this.Ch3Label.Text = "III";
			this.Ch3Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.Ch3Label.Click += new System.EventHandler(this.Ch3Label_Click);
			// 
			// Ch4Label
			// 
			this.Ch4Label.BackColor = System.Drawing.Color.Green;
			this.Ch4Label.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.Ch4Label.Cursor = System.Windows.Forms.Cursors.Hand;
			this.Ch4Label.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Ch4Label.ForeColor = System.Drawing.Color.White;
			this.Ch4Label.Location = new System.Drawing.Point(0, 122);
			this.Ch4Label.Name = "Ch4Label";
			this.Ch4Label.Size = new System.Drawing.Size(36, 16);
			this.Ch4Label.TabIndex = 4;
			this.Ch4Label.Text = "aVR";
			this.Ch4Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.Ch4Label.Click += new System.EventHandler(this.Ch4Label_Click);
			// 
			// Ch5Label
			// 
			this.Ch5Label.BackColor = System.Drawing.Color.Green;
			this.Ch5Label.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.Ch5Label.Cursor = System.Windows.Forms.Cursors.Hand;
			this.Ch5Label.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Ch5Label.ForeColor = System.Drawing.Color.White;
			this.Ch5Label.Location = new System.Drawing.Point(0, 156);
			this.Ch5Label.Name = "Ch5Label";
			this.Ch5Label.Size = new System.Drawing.Size(36, 16);
			this.Ch5Label.TabIndex = 5;
			this.Ch5Label.Text = "aVL";
			this.Ch5Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.Ch5Label.Click += new System.EventHandler(this.Ch5Label_Click);
			// 
			// Ch6Label
			// 
			this.Ch6Label.BackColor = System.Drawing.Color.Green;
			this.Ch6Label.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.Ch6Label.Cursor = System.Windows.Forms.Cursors.Hand;
			this.Ch6Label.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Ch6Label.ForeColor = System.Drawing.Color.White;
			this.Ch6Label.Location = new System.Drawing.Point(0, 190);
			this.Ch6Label.Name = "Ch6Label";
			this.Ch6Label.Size = new System.Drawing.Size(36, 16);
			this.Ch6Label.TabIndex = 6;
			this.Ch6Label.Text = "aVF";
			this.Ch6Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.Ch6Label.Click += new System.EventHandler(this.Ch6Label_Click);
			// 
			// Ch7Label
			// 
			this.Ch7Label.BackColor = System.Drawing.Color.Green;
			this.Ch7Label.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.Ch7Label.Cursor = System.Windows.Forms.Cursors.Hand;
			this.Ch7Label.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Ch7Label.ForeColor = System.Drawing.Color.White;
			this.Ch7Label.Location = new System.Drawing.Point(0, 224);
			this.Ch7Label.Name = "Ch7Label";
			this.Ch7Label.Size = new System.Drawing.Size(36, 16);
			this.Ch7Label.TabIndex = 7;
			this.Ch7Label.Text = "V1";
			this.Ch7Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.Ch7Label.Click += new System.EventHandler(this.Ch7Label_Click);
			// 
			// Ch8Label
			// 
			this.Ch8Label.BackColor = System.Drawing.Color.Green;
			this.Ch8Label.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.Ch8Label.Cursor = System.Windows.Forms.Cursors.Hand;
			this.Ch8Label.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Ch8Label.ForeColor = System.Drawing.Color.White;
			this.Ch8Label.Location = new System.Drawing.Point(0, 258);
			this.Ch8Label.Name = "Ch8Label";
			this.Ch8Label.Size = new System.Drawing.Size(36, 16);
			this.Ch8Label.TabIndex = 8;
			this.Ch8Label.Text = "V2";
			this.Ch8Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.Ch8Label.Click += new System.EventHandler(this.Ch8Label_Click);
			// 
			// Ch9Label
			// 
			this.Ch9Label.BackColor = System.Drawing.Color.Green;
			this.Ch9Label.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.Ch9Label.Cursor = System.Windows.Forms.Cursors.Hand;
			this.Ch9Label.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Ch9Label.ForeColor = System.Drawing.Color.White;
			this.Ch9Label.Location = new System.Drawing.Point(0, 292);
			this.Ch9Label.Name = "Ch9Label";
			this.Ch9Label.Size = new System.Drawing.Size(36, 16);
			this.Ch9Label.TabIndex = 9;
			this.Ch9Label.Text = "V3";
			this.Ch9Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.Ch9Label.Click += new System.EventHandler(this.Ch9Label_Click);
			// 
			// Ch10Label
			// 
			this.Ch10Label.BackColor = System.Drawing.Color.Green;
			this.Ch10Label.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.Ch10Label.Cursor = System.Windows.Forms.Cursors.Hand;
			this.Ch10Label.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Ch10Label.ForeColor = System.Drawing.Color.White;
			this.Ch10Label.Location = new System.Drawing.Point(0, 326);
			this.Ch10Label.Name = "Ch10Label";
			this.Ch10Label.Size = new System.Drawing.Size(36, 16);
			this.Ch10Label.TabIndex = 10;
			this.Ch10Label.Text = "V4";
			this.Ch10Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.Ch10Label.Click += new System.EventHandler(this.Ch10Label_Click);
			// 
			// Ch11Label
			// 
			this.Ch11Label.BackColor = System.Drawing.Color.Green;
			this.Ch11Label.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.Ch11Label.Cursor = System.Windows.Forms.Cursors.Hand;
			this.Ch11Label.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Ch11Label.ForeColor = System.Drawing.Color.White;
			this.Ch11Label.Location = new System.Drawing.Point(0, 360);
			this.Ch11Label.Name = "Ch11Label";
			this.Ch11Label.Size = new System.Drawing.Size(36, 16);
			this.Ch11Label.TabIndex = 11;
			this.Ch11Label.Text = "V5";
			this.Ch11Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.Ch11Label.Click += new System.EventHandler(this.Ch11Label_Click);
			// 
			// Ch12Label
			// 
			this.Ch12Label.BackColor = System.Drawing.Color.Green;
			this.Ch12Label.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.Ch12Label.Cursor = System.Windows.Forms.Cursors.Hand;
			this.Ch12Label.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Ch12Label.ForeColor = System.Drawing.Color.White;
			this.Ch12Label.Location = new System.Drawing.Point(0, 394);
			this.Ch12Label.Name = "Ch12Label";
			this.Ch12Label.Size = new System.Drawing.Size(36, 16);
			this.Ch12Label.TabIndex = 12;
			this.Ch12Label.Text = "V6";
			this.Ch12Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.Ch12Label.Click += new System.EventHandler(this.Ch12Label_Click);
			// 
			// EcgPanel
			// 
			this.EcgPanel.BackColor = System.Drawing.Color.White;
			this.EcgPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.EcgPanel.Location = new System.Drawing.Point(40, 0);
			this.EcgPanel.Name = "EcgPanel";
			this.EcgPanel.RtLeadGroup = 8;
			this.EcgPanel.Size = new System.Drawing.Size(492, 636);
			this.EcgPanel.TabIndex = 0;
			// 
			// RtEcgControl
			// 
			this.Controls.Add(this.Ch12Label);
			this.Controls.Add(this.Ch11Label);
			this.Controls.Add(this.Ch10Label);
			this.Controls.Add(this.Ch9Label);
			this.Controls.Add(this.Ch8Label);
			this.Controls.Add(this.Ch7Label);
			this.Controls.Add(this.Ch6Label);
			this.Controls.Add(this.Ch5Label);
			this.Controls.Add(this.Ch4Label);
			this.Controls.Add(this.Ch3Label);
			this.Controls.Add(this.Ch2Label);
			this.Controls.Add(this.Ch1Label);
			this.Controls.Add(this.EcgPanel);
			this.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Name = "RtEcgControl";
			this.Size = new System.Drawing.Size(532, 636);
			this.ResumeLayout(false);
		}
		#endregion
		#endregion

		#region Properties
		/// <summary>
		/// Unlike RtLeadGroup, this setter does not call SetupLeadLabels, so the labels keep their
		/// layout.
		/// </summary>
		public bool Standard12Lead
		{
			set { EcgPanel.Standard12Lead = value; }
		}

		public int RtLeadGroup
		{
			// Reads the panel directly, so it returns whatever group the panel holds.
			get { int RtGroup = EcgPanel.RtLeadGroup; return RtGroup; }
			set 
			{ 
				EcgPanel.RtLeadGroup = value;
				// A new group can change the number of active leads, so the labels are laid out
				// again.
				SetupLeadLabels();
			}
		}

		/// <summary>
		/// Forwarded unchanged; label layout does not depend on sweep speed.
		/// </summary>
		public RT_SWEEP_SPEED SweepSpeed
		{
			set { EcgPanel.SweepSpeed = value; }
		}
		#endregion
	
		private void SetupLeadLabels()
		{	
			// NumActiveLeads must be 1 to 12. Zero divides by zero below, and more than 12 runs
			// past m_LeadLabels.
			int NumLabels = m_LeadData.NumActiveLeads;
			// Integer division leaves any leftover pixels unused at the bottom. A client height of
			// 632 split over 12 leads gives 52 per channel, with 8 pixels spare.
			int ChannelHeight = EcgPanel.ClientSize.Height / NumLabels;
			// Centres each label in its channel. With a client height of 632 and 8 leads,
			// ChannelHeight is 79 and TopPos is 39 - 8 = 31, giving 31, 110, 189 and so on.
			int TopPos = ChannelHeight / 2 - Ch1Label.Height / 2;
		
			for ( int i = 0; i < NumLabels; i++ )
			{
				m_LeadLabels[i].Top = TopPos + ChannelHeight * i;
				m_LeadLabels[i].Visible = true;
				// Text comes from the lead data, so the designer texts "I" to "V6" only show until
				// this first runs.
				m_LeadLabels[i].Text = m_LeadData.m_LeadLabels[i];
				// Status is looked up by the lead the channel shows, not by the channel number.
				SetChannelLabelStatus( i, m_LeadStatus[m_LeadData.m_LeadIdxs[i]] );
			}

			// Hides the labels past the active count, so a smaller group does not leave labels
			// from a larger one on screen.
			if ( NumLabels < 12 )
				for ( int i = NumLabels; i < 12; i++ )
					m_LeadLabels[i].Visible = false;
		}

		public ECG_GAIN Gain
		{
			set { EcgPanel.Gain = value; }
		}

		/// <summary>
		/// Each sample goes to the panel unchanged; this control does no drawing of its own.
		/// </summary>
		public void DrawSample( EcgSample Sample )
		{
			EcgPanel.DrawSample( Sample );
		}

		/// <summary>
		/// Stores the status even when the lead is not on screen, so it shows if that lead is
		/// chosen later.
		/// </summary>
		public void SetEcgLeadStatus( STD_12_LEADS LeadIdx, ECG_LEAD_STATUS Status )
		{
			// Stored first, so SetupLeadLabels and DoSingleLeadSelection read the new status even
			// for a lead that is not on screen now.
			m_LeadStatus[(int) LeadIdx] = Status;
			
			// The same lead can sit on several channels, so every matching label is updated.
			for ( int i = 0; i < m_LeadData.NumActiveLeads; i++ )
				if ( m_LeadData.m_LeadIdxs[i] == (int) LeadIdx )
					SetChannelLabelStatus( i, Status );
		}

		/// <summary>
		/// Any status other than LEAD_OFF shows green.
		/// </summary>
		void SetChannelLabelStatus( int Idx, ECG_LEAD_STATUS Status )
		{
			Color SetColor;
			switch( Status )
			{
				case ECG_LEAD_STATUS.LEAD_OFF:
					SetColor = Color.Red;
					break;
                case ECG_LEAD_STATUS.LEAD_ON:
						SetColor = Color.Green;
						break;
                default:
						SetColor = Color.Green;
						break;
			}

			// ForeColor is reset too, because DoSingleLeadSelection turns it black while the
			// dialog is open.
			m_LeadLabels[Idx].BackColor = SetColor;
			m_LeadLabels[Idx].ForeColor = Color.White;
		}

		private void DoSingleLeadSelection( int ChIdx, Label Lbl )
		{
			// Yellow marks the channel being edited while the dialog is open.
			Lbl.BackColor = Color.Yellow;
			Lbl.ForeColor = Color.Black;

			// The dialog receives the lead this channel shows now, as a STD_12_LEADS value.
			SingleLeadForm LeadForm = new SingleLeadForm( (STD_12_LEADS)m_LeadData.m_LeadIdxs[ChIdx] );

			LeadForm.FormBorderStyle = FormBorderStyle.FixedDialog;

			// Show the form at the label's location.  If the form would othewise extend beyond
			// the ecg panel, move it up to fit.
			Point FormLocation = new Point( Lbl.Location.X, Lbl.Location.Y );
			// Puts the dialog just to the right of the clicked label.
			FormLocation.X += Lbl.Width;
			// Moves the dialog up when its bottom would pass this control's bottom edge.
			if ( FormLocation.Y + LeadForm.Height > this.Height + this.Location.Y )
				FormLocation.Y = this.Height + this.Location.Y - LeadForm.Height;
			else
				FormLocation.Y = Lbl.Location.Y;

			LeadForm.Location = FormLocation;

			// Blocks until the dialog closes, so the code below runs after the user's choice is
			// known.
			DialogResult Res = LeadForm.ShowDialog();

			// Runs after both OK and Cancel, replacing the yellow highlight with the status colour
			// of the lead the channel will show.
			SetChannelLabelStatus( ChIdx, m_LeadStatus[Res == DialogResult.OK ? (int)LeadForm.SelectedIdx : m_LeadData.m_LeadIdxs[ChIdx]] );

			if ( Res == DialogResult.OK )
			{
				// Picking the lead the channel already shows changes nothing and does not restart
				// drawing.
				if ( (int)LeadForm.SelectedIdx != m_LeadData.m_LeadIdxs[ChIdx] )
				{
					// Order must match STD_12_LEADS, because the selected index picks the text.
					string[] StdLabels = new string[12] { "I", "II", "III", "aVR", "aVL", "aVF", "V1", "V2", "V3", "V4", "V5", "V6" };
					// Writes the new lead into the lead data, so later calls to SetupLeadLabels
					// and SetEcgLeadStatus use it.
					m_LeadData.m_LeadIdxs[ChIdx] = (int) LeadForm.SelectedIdx;
					m_LeadData.m_LeadLabels[ChIdx] = StdLabels[(int)LeadForm.SelectedIdx];
					Lbl.Text = m_LeadData.m_LeadLabels[ChIdx];

					// Causes entire ECG panel to be redrawn
					EcgPanel.RestartDrawing();
				}
			}
		}

		/// <summary>
		/// Each of the twelve handlers passes a fixed channel index, 0 to 11, together with its own
		/// label.
		/// </summary>
		private void Ch1Label_Click(object sender, System.EventArgs e)
		{
			DoSingleLeadSelection( 0, Ch1Label );
		}
		private void Ch2Label_Click(object sender, System.EventArgs e)
		{
			DoSingleLeadSelection( 1, Ch2Label );
		}

		private void Ch3Label_Click(object sender, System.EventArgs e)
		{
			DoSingleLeadSelection( 2, Ch3Label );
		}

		private void Ch4Label_Click(object sender, System.EventArgs e)
		{
			DoSingleLeadSelection( 3, Ch4Label );
		}

		private void Ch5Label_Click(object sender, System.EventArgs e)
		{
			DoSingleLeadSelection( 4, Ch5Label );
		}

		private void Ch6Label_Click(object sender, System.EventArgs e)
		{
			DoSingleLeadSelection( 5, Ch6Label );
		}

		private void Ch7Label_Click(object sender, System.EventArgs e)
		{
			DoSingleLeadSelection( 6, Ch7Label );
		}

		private void Ch8Label_Click(object sender, System.EventArgs e)
		{
			DoSingleLeadSelection( 7, Ch8Label );
		}

		private void Ch9Label_Click(object sender, System.EventArgs e)
		{
			DoSingleLeadSelection( 8, Ch9Label );
		}

		private void Ch10Label_Click(object sender, System.EventArgs e)
		{
			DoSingleLeadSelection( 9, Ch10Label );
		}

		private void Ch11Label_Click(object sender, System.EventArgs e)
		{
			DoSingleLeadSelection( 10, Ch11Label );
		}

		private void Ch12Label_Click(object sender, System.EventArgs e)
		{
			DoSingleLeadSelection( 11, Ch12Label );
		}

		public void ResizeEcgPanel()
		{
			// Keeps the same scaled 40-unit label margin as the constructor, then redraws from
			// scratch.
			EcgPanel.Width = this.Width - m_Scaling.ScaleX( 40 );
			// Redraws from the start, since traces drawn at the old width no longer fit.
			EcgPanel.RestartDrawing();
		}
	}
}
