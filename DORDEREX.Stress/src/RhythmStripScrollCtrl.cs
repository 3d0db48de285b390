/*
 * Shows a scrolling rhythm strip in three side-by-side areas: a left panel with lead names and red
 * calibration pulses, a middle panel with each lead's average beat and its ST level and slope, and
 * the waveform control docked right. The waveform control owns the scroll bars. Its vertical
 * scroll, zoom and size changes are copied to the two left panels so their rows follow the traces.
 * Lead layout comes from one LeadData instance shared with the waveform control, rebuilt whenever
 * Standard12Lead or RtLeadGroup is set. StressReport and CurrentProfile must be set before a
 * rhythm strip is given, because average-beat drawing throws when either is null.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.ComponentModel;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
	internal class RhythmStripScrollCtrl : UserControlBorderStyle
	{
		private Pen m_RhythmPen = new Pen(Color.DarkBlue, 1);
		private Pen m_ReferenceLinePen = new Pen(Color.SeaGreen, 1);

		private Scaling m_Scaling;
		private Font m_LabelFont;
		private Font m_Font;
		private System.Windows.Forms.Panel EcgPanel;
		private RhythmStripWaveFormCtrl rhythmStripWaveFormCtrl1;
		private Splitter splitter1;
		private Panel rhythmStripAvgBeatPanel;
		private System.Windows.Forms.Label Ch12Label;
		private System.Windows.Forms.Label Ch11Label;
		private System.Windows.Forms.Label Ch10Label;
		private System.Windows.Forms.Label Ch9Label;
		private System.Windows.Forms.Label Ch8Label;
		private System.Windows.Forms.Label Ch7Label;
		private System.Windows.Forms.Label Ch6Label;
		private System.Windows.Forms.Label Ch5Label;
		private System.Windows.Forms.Label Ch4Label;
		private System.Windows.Forms.Label Ch3Label;
		private System.Windows.Forms.Label Ch2Label;
		private System.Windows.Forms.Label Ch1Label;

		/// <summary>
		/// Row-ordered view of the twelve designer labels; row i shows the i-th active lead, and
		/// rows past the active count are hidden.
		/// </summary>
		private Label[] m_LeadLabels;
		/// <summary>
		/// The same instance is handed to the waveform control, so changing it here changes what
		/// that control draws.
		/// </summary>
		private LeadData m_LeadData ;
		private bool m_Standard12Lead;
		private int m_RtLeadGroup;
		/// <summary>
		/// Numeric gain multiplier from GenFunc.GetGainValue; it scales the grid height,
		/// calibration pulses and average beats.
		/// </summary>
		private float m_Gain;
		/// <summary>
		/// Unscrolled grid size for six or fewer leads at gain below 2; RecalculateSize scales its
		/// height from this base.
		/// </summary>
		private Size m_RhythmClientSize;
		private RhythmStrip m_RhythmStrip;
		private Pen m_CalibPen;
		StressReport m_StressReport;

        StressProfile m_StressProfile;

		private System.ComponentModel.Container components;

		public RhythmStripScrollCtrl()
		{
			// This call is required by the Windows.Forms Form Designer.
			InitializeComponent();

			m_Scaling = new Scaling();
            m_LabelFont = new Font("Arial", m_Scaling.ScaleXFontHeight(8.5f), FontStyle.Bold);
            m_Font = new Font("Arial", m_Scaling.ScaleXFontHeight(8));

			m_CalibPen = new Pen(Color.Red, 1);

			Cursor.Current = Cursors.Arrow;
			// Base grid is 50 by 25 major squares, with one extra square of height on screens
			// taller than 768 pixels; with MajorScaleWidth 20 that gives 1000 by 500, or 1000 by
			// 520.
			m_RhythmClientSize = new System.Drawing.Size(m_Scaling.MajorScaleWidth*50, m_Scaling.MajorScaleWidth*25) ;
			if ( m_Scaling.YRes > 768 )
			{
				m_RhythmClientSize.Height += m_Scaling.MajorScaleWidth ;
			}

			rhythmStripWaveFormCtrl1.MajorScaleWidth = m_Scaling.MajorScaleWidth ;

			// Index order matters: SetupLeadLabels and EcgPanel_Paint treat entry i as display row
			// i.
			m_LeadLabels = new Label[12] ;
			m_LeadLabels[0] = Ch1Label ;
			m_LeadLabels[1] = Ch2Label ;
			m_LeadLabels[2] = Ch3Label ;
			m_LeadLabels[3] = Ch4Label ;
			m_LeadLabels[4] = Ch5Label ;
			m_LeadLabels[5] = Ch6Label ;
			m_LeadLabels[6] = Ch7Label ;
			m_LeadLabels[7] = Ch8Label ;
			m_LeadLabels[8] = Ch9Label ;
			m_LeadLabels[9] = Ch10Label ;
			m_LeadLabels[10] = Ch11Label ;
			m_LeadLabels[11] = Ch12Label ;

							
			m_Scaling.ScaleControl(EcgPanel, null) ;
			for ( int i = 0 ; i < m_LeadLabels.Length ; i++ )
			{
				m_Scaling.ScaleControl(m_LeadLabels[i], m_LabelFont);
			}
			
			m_RtLeadGroup = 0;
			// Built with the field defaults (Standard12Lead false, group 0); setting
			// Standard12Lead or RtLeadGroup later rebuilds it.
			m_LeadData = new LeadData(m_Standard12Lead, m_RtLeadGroup) ;

			// Wheel scrolling is caught separately from VScrollChanged so the left panels also
			// follow wheel moves.
			rhythmStripWaveFormCtrl1.MouseWheel += new System.Windows.Forms.MouseEventHandler(OnRhythmStripMouseWheel);
			rhythmStripWaveFormCtrl1.GridColor = GRID_COLOR.BLACK;
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// The fonts and pens are created by this control, so it disposes them only on an
			// explicit dispose.
			if( disposing )
			{
				if(components != null)
					components.Dispose();

				m_LabelFont.Dispose();
				m_Font.Dispose();
				m_CalibPen.Dispose();
				m_RhythmPen.Dispose();
				m_ReferenceLinePen.Dispose();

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
            this.EcgPanel = new System.Windows.Forms.Panel();
            this.Ch12Label = new System.Windows.Forms.Label();
            this.Ch11Label = new System.Windows.Forms.Label();
            this.Ch10Label = new System.Windows.Forms.Label();
            this.Ch9Label = new System.Windows.Forms.Label();
            this.Ch8Label = new System.Windows.Forms.Label();
            this.Ch7Label = new System.Windows.Forms.Label();
            this.Ch6Label = new System.Windows.Forms.Label();
            this.Ch5Label = new System.Windows.Forms.Label();
            this.Ch4Label = new System.Windows.Forms.Label();
            this.Ch3Label = new System.Windows.Forms.Label();
            this.Ch2Label = new System.Windows.Forms.Label();
            this.Ch1Label = new System.Windows.Forms.Label();
            this.rhythmStripWaveFormCtrl1 = new DORDEREX.Stress.RhythmStripWaveFormCtrl();
            this.splitter1 = new System.Windows.Forms.Splitter();
            this.rhythmStripAvgBeatPanel = new System.Windows.Forms.Panel();
            this.EcgPanel.SuspendLayout();
            this.SuspendLayout();
            // 
            // EcgPanel
            // 
            this.EcgPanel.BackColor = System.Drawing.Color.MediumSeaGreen;
            this.EcgPanel.Controls.Add(this.Ch12Label);
            this.EcgPanel.Controls.Add(this.Ch11Label);
            this.EcgPanel.Controls.Add(this.Ch10Label);
            this.EcgPanel.Controls.Add(this.Ch9Label);
            this.EcgPanel.Controls.Add(this.Ch8Label);
            this.EcgPanel.Controls.Add(this.Ch7Label);
            this.EcgPanel.Controls.Add(this.Ch6Label);
            this.EcgPanel.Controls.Add(this.Ch5Label);
            this.EcgPanel.Controls.Add(this.Ch4Label);
            this.EcgPanel.Controls.Add(this.Ch3Label);
            this.EcgPanel.Controls.Add(this.Ch2Label);
            this.EcgPanel.Controls.Add(this.Ch1Label);
            this.EcgPanel.Dock = System.Windows.Forms.DockStyle.Left;
            this.EcgPanel.ForeColor = System.Drawing.SystemColors.Control;
            this.EcgPanel.Location = new System.Drawing.Point(0, 0);
            this.EcgPanel.Name = "EcgPanel";
            this.EcgPanel.Size = new System.Drawing.Size(40, 384);
            this.EcgPanel.TabIndex = 38;
            this.EcgPanel.Paint += new System.Windows.Forms.PaintEventHandler(this.EcgPanel_Paint);
            // 
            // Ch12Label
            // 
            this.Ch12Label.BackColor = System.Drawing.Color.MediumSeaGreen;
            this.Ch12Label.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Ch12Label.ForeColor = System.Drawing.Color.White;
            this.Ch12Label.Location = new System.Drawing.Point(0, 280);
            this.Ch12Label.Name = "Ch12Label";
            this.Ch12Label.Size = new System.Drawing.Size(38, 18);
            this.Ch12Label.TabIndex = 24;
            this.Ch12Label.Text = "V6";
            this.Ch12Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // Ch11Label
            // 
            this.Ch11Label.BackColor = System.Drawing.Color.MediumSeaGreen;
            this.Ch11Label.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Ch11Label.ForeColor = System.Drawing.Color.White;
            this.Ch11Label.Location = new System.Drawing.Point(0, 256);
            this.Ch11Label.Name = "Ch11Label";
            this.Ch11Label.Size = new System.Drawing.Size(38, 18);
            this.Ch11Label.TabIndex = 23;
            this.Ch11Label.Text = "V5";
            this.Ch11Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // Ch10Label
            // 
            this.Ch10Label.BackColor = System.Drawing.Color.MediumSeaGreen;
            this.Ch10Label.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Ch10Label.ForeColor = System.Drawing.Color.White;
            this.Ch10Label.Location = new System.Drawing.Point(0, 232);
            this.Ch10Label.Name = "Ch10Label";
            this.Ch10Label.Size = new System.Drawing.Size(38, 18);
            this.Ch10Label.TabIndex = 22;
            this.Ch10Label.Text = "V4";
            this.Ch10Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // Ch9Label
            // 
            this.Ch9Label.BackColor = System.Drawing.Color.MediumSeaGreen;
            this.Ch9Label.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Ch9Label.ForeColor = System.Drawing.Color.White;
            this.Ch9Label.Location = new System.Drawing.Point(0, 208);
            this.Ch9Label.Name = "Ch9Label";
            this.Ch9Label.Size = new System.Drawing.Size(38, 18);
            this.Ch9Label.TabIndex = 21;
            this.Ch9Label.Text = "V3";
            this.Ch9Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // Ch8Label
            // 
            this.Ch8Label.BackColor = System.Drawing.Color.MediumSeaGreen;
            this.Ch8Label.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Ch8Label.ForeColor = System.Drawing.Color.White;
            this.Ch8Label.Location = new System.Drawing.Point(0, 184);
            this.Ch8Label.Name = "Ch8Label";
            this.Ch8Label.Size = new System.Drawing.Size(38, 18);
            this.Ch8Label.TabIndex = 20;
            this.Ch8Label.Text = "V2";
            this.Ch8Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // Ch7Label
            // 
            this.Ch7Label.BackColor = System.Drawing.Color.MediumSeaGreen;
            this.Ch7Label.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Ch7Label.ForeColor = System.Drawing.Color.White;
            this.Ch7Label.Location = new System.Drawing.Point(0, 160);
            this.Ch7Label.Name = "Ch7Label";
            this.Ch7Label.Size = new System.Drawing.Size(38, 18);
            this.Ch7Label.TabIndex = 19;
            this.Ch7Label.Text = "V1";
            this.Ch7Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // Ch6Label
            // 
            this.Ch6Label.BackColor = System.Drawing.Color.MediumSeaGreen;
            this.Ch6Label.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Ch6Label.ForeColor = System.Drawing.Color.White;
            this.Ch6Label.Location = new System.Drawing.Point(0, 136);
            this.Ch6Label.Name = "Ch6Label";
            this.Ch6Label.Size = new System.Drawing.Size(38, 18);
            this.Ch6Label.TabIndex = 18;
            this.Ch6Label.Text = "aVF";
            this.Ch6Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // Ch5Label
            // 
            this.Ch5Label.BackColor = System.Drawing.Color.MediumSeaGreen;
            this.Ch5Label.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Ch5Label.ForeColor = System.Drawing.Color.White;
            this.Ch5Label.Location = new System.Drawing.Point(0, 112);
            this.Ch5Label.Name = "Ch5Label";
            this.Ch5Label.Size = new System.Drawing.Size(38, 18);
            this.Ch5Label.TabIndex = 17;
            this.Ch5Label.Text = "aVL";
            this.Ch5Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // Ch4Label
            // 
            this.Ch4Label.BackColor = System.Drawing.Color.MediumSeaGreen;
            this.Ch4Label.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Ch4Label.ForeColor = System.Drawing.Color.White;
            this.Ch4Label.Location = new System.Drawing.Point(0, 88);
            this.Ch4Label.Name = "Ch4Label";
            this.Ch4Label.Size = new System.Drawing.Size(38, 18);
            this.Ch4Label.TabIndex = 16;
            this.Ch4Label.Text = "aVR";
            this.Ch4Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // Ch3Label
            // 
            this.Ch3Label.BackColor = System.Drawing.Color.MediumSeaGreen;
            this.Ch3Label.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Ch3Label.ForeColor = System.Drawing.Color.White;
            this.Ch3Label.Location = new System.Drawing.Point(0, 64);
            this.Ch3Label.Name = "Ch3Label";
            this.Ch3Label.Size = new System.Drawing.Size(38, 18);
            this.Ch3Label.TabIndex = 15;
            this.Ch3Label.Text = "III";
            this.Ch3Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // Ch2Label
            // 
            this.Ch2Label.BackColor = System.Drawing.Color.MediumSeaGreen;
            this.Ch2Label.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Ch2Label.ForeColor = System.Drawing.Color.White;
            this.Ch2Label.Location = new System.Drawing.Point(0, 40);
            this.Ch2Label.Name = "Ch2Label";
            this.Ch2Label.Size = new System.Drawing.Size(38, 18);
            this.Ch2Label.TabIndex = 14;
            this.Ch2Label.Text = "II";
            this.Ch2Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // Ch1Label
            // 
            this.Ch1Label.BackColor = System.Drawing.Color.MediumSeaGreen;
            this.Ch1Label.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Ch1Label.ForeColor = System.Drawing.Color.White;
            this.Ch1Label.Location = new System.Drawing.Point(0, 16);
            this.Ch1Label.Name = "Ch1Label";
            this.Ch1Label.Size = new System.Drawing.Size(38, 18);
            this.Ch1Label.TabIndex = 13;
            this.Ch1Label.Text = "I";
            this.Ch1Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // rhythmStripWaveFormCtrl1
            // 
            this.rhythmStripWaveFormCtrl1.AutoScrollMinSize = new System.Drawing.Size(424, 472);
            this.rhythmStripWaveFormCtrl1.BackColor = System.Drawing.Color.WhiteSmoke;
            this.rhythmStripWaveFormCtrl1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.rhythmStripWaveFormCtrl1.CurrentStressProfile = null;
            this.rhythmStripWaveFormCtrl1.Dock = System.Windows.Forms.DockStyle.Right;
            this.rhythmStripWaveFormCtrl1.EcgData = null;
            this.rhythmStripWaveFormCtrl1.Gain = 1F;
            this.rhythmStripWaveFormCtrl1.GridColor = DORDEREX.Stress.GRID_COLOR.BLACK;
            this.rhythmStripWaveFormCtrl1.GridSize = new System.Drawing.Size(424, 472);
            this.rhythmStripWaveFormCtrl1.LeadData = null;
            this.rhythmStripWaveFormCtrl1.Location = new System.Drawing.Point(136, 0);
            this.rhythmStripWaveFormCtrl1.MajorScaleWidth = 20;
            this.rhythmStripWaveFormCtrl1.Name = "rhythmStripWaveFormCtrl1";
            this.rhythmStripWaveFormCtrl1.RhythmLead = 0;
            this.rhythmStripWaveFormCtrl1.RhythmLeadGroup = DORDEREX.Stress.RESTING_LEAD_GROUPS.RHYTHM_GROUP_1;
            this.rhythmStripWaveFormCtrl1.Size = new System.Drawing.Size(232, 384);
            this.rhythmStripWaveFormCtrl1.Standard12Lead = true;
            this.rhythmStripWaveFormCtrl1.TabIndex = 39;
            this.rhythmStripWaveFormCtrl1.ZoomFactor = 1F;
            this.rhythmStripWaveFormCtrl1.VScrollChanged += new DORDEREX.Stress.RestingEcgWaveFormCtrl.VScrollEventHandler(this.rhythmStripWaveFormCtrl1_VScrollChanged);
            this.rhythmStripWaveFormCtrl1.ZoomChanged += new DORDEREX.Stress.RestingEcgWaveFormCtrl.ZoomEventHandler(this.rhythmStripWaveFormCtrl1_ZoomChanged);
            // 
            // splitter1
            // 
            this.splitter1.BackColor = System.Drawing.SystemColors.Control;
            this.splitter1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.splitter1.Dock = System.Windows.Forms.DockStyle.Right;
            this.splitter1.Location = new System.Drawing.Point(135, 0);
            this.splitter1.Name = "splitter1";
            this.splitter1.Size = new System.Drawing.Size(1, 384);
            this.splitter1.TabIndex = 40;
            this.splitter1.TabStop = false;
            this.splitter1.SplitterMoved += new System.Windows.Forms.SplitterEventHandler(this.splitter1_SplitterMoved);
            // 
            // rhythmStripAvgBeatPanel
            // 
            this.rhythmStripAvgBeatPanel.BackColor = System.Drawing.Color.LightGoldenrodYellow;
            this.rhythmStripAvgBeatPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.rhythmStripAvgBeatPanel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.rhythmStripAvgBeatPanel.ForeColor = System.Drawing.SystemColors.Control;
            this.rhythmStripAvgBeatPanel.Location = new System.Drawing.Point(40, 0);
            this.rhythmStripAvgBeatPanel.Name = "rhythmStripAvgBeatPanel";
            this.rhythmStripAvgBeatPanel.Size = new System.Drawing.Size(96, 384);
            this.rhythmStripAvgBeatPanel.TabIndex = 41;
            this.rhythmStripAvgBeatPanel.Paint += new System.Windows.Forms.PaintEventHandler(this.rhythmStripAvgBeatPanel_Paint);
            // 
            // RhythmStripScrollCtrl
            // 
            this.Controls.Add(this.splitter1);
            this.Controls.Add(this.rhythmStripAvgBeatPanel);
            this.Controls.Add(this.EcgPanel);
            this.Controls.Add(this.rhythmStripWaveFormCtrl1);
            this.Name = "RhythmStripScrollCtrl";
            this.Size = new System.Drawing.Size(368, 384);
            this.Resize += new System.EventHandler(this.RhythmStripScrollCtrl_Resize);
            this.EcgPanel.ResumeLayout(false);
            this.ResumeLayout(false);

		}
		#endregion

		public StressReport StressReport
		{
			get
			{
				return m_StressReport;
			}
			set
			{
				m_StressReport = value;
			}
		}

        [Browsable(false)]
        public StressProfile CurrentProfile
        {
            set
            {
                m_StressProfile = value;
            }
            get
            {
                return m_StressProfile;
            }
        }

	
		/// <summary>
		/// Reapplies the current lead group so the lead data and sizes are rebuilt for the new lead
		/// system.
		/// </summary>
		public bool Standard12Lead
		{
			set
			{
				m_Standard12Lead = value ;
				rhythmStripWaveFormCtrl1.Standard12Lead = value ;
				RtLeadGroup = m_RtLeadGroup ;
			}
		}
		/// <summary>
		/// Order matters: the lead data must be rebuilt and handed to the waveform control before
		/// RecalculateSize reads its active-lead count.
		/// </summary>
		public int RtLeadGroup
		{
			set
			{
				m_RtLeadGroup = value ;

				m_LeadData.SetRtLeadData(m_Standard12Lead, m_RtLeadGroup) ;
				rhythmStripWaveFormCtrl1.LeadData = m_LeadData ;
				RecalculateSize() ;
			}
		}

		/// <summary>
		/// Height grows only with more leads or a gain of 2 or more, truncated to an integer: with
		/// a 500 pixel base, 12 leads at gain 2 give 500*2*2 = 2000, while gain 1.5 leaves 1000.
		/// Scroll positions are reset to the top before the panels take the new height.
		/// </summary>
		private void RecalculateSize()
		{
			Size size = m_RhythmClientSize ;

			if ( m_LeadData.NumActiveLeads == 6 )
			{
				if ( m_Gain >= 2 )
				{
					size.Height *= (int)m_Gain ;
				}
			}
			else if ( m_LeadData.NumActiveLeads > 6 )
			{
				size.Height *= 2 ;
				if ( m_Gain >= 2 )
				{
					size.Height *= (int)m_Gain ;
				}
			}
			
			rhythmStripWaveFormCtrl1.AutoScrollPosition = new Point(0, 0) ;
			rhythmStripWaveFormCtrl1.GridSize = size ;

			EcgPanel.AutoScrollPosition = new Point(0, 0) ;
			rhythmStripAvgBeatPanel.AutoScrollPosition = new Point(0, 0) ;
			SynLabelScrollSize() ;
		}
		
		public ECG_GAIN Gain
		{
			set
			{
				// Unlike FakeGain, this also passes the gain to the waveform control and repaints.
				m_Gain = GenFunc.GetGainValue(value) ;
				rhythmStripWaveFormCtrl1.Gain = m_Gain ;
				RecalculateSize() ;
				this.Refresh() ;
			}
		}

		/// <summary>
		/// Gain name will toggle to CalibGain ("10mm/mV") when calibration
		/// trace is being shown.
		/// </summary>
		public ECG_GAIN FakeGain
		{
			set
			{
				// Changes only this control's own gain, which drives sizing, calibration pulses
				// and average beats; the waveform control's gain is untouched and no repaint is
				// forced.
				m_Gain = GenFunc.GetGainValue(value) ;
				RecalculateSize() ;
			}
		}

		public GRID_COLOR GridColor
		{
			get{	return rhythmStripWaveFormCtrl1.GridColor ; }
			set{	rhythmStripWaveFormCtrl1.GridColor = value ; }
		}
	
		public void SetupLeadLabels()
		{
			// Lead data is refreshed first because labels can be set up from SynLabelScrollSize
			// before any setter has run.
			m_LeadData.SetRtLeadData(m_Standard12Lead, m_RtLeadGroup) ;
			int numActiveLeads = m_LeadData.NumActiveLeads ;
			// Zero active leads is treated as one so the row height below never divides by zero.
			if ( numActiveLeads == 0 )
			{
				numActiveLeads = 1 ;
			}
			// Rows split the full scroll height evenly; each label sits half a row plus a quarter
			// label height down. Example: height 1000, 12 leads, label height 18 gives rows of 83
			// and tops 45, 128, 211 and so on.
			int leadOffset = EcgPanel.AutoScrollMinSize.Height / numActiveLeads ;
			int topOffset = leadOffset/2 + Ch1Label.Height/4 ;

			int i = 0 ;
			for (  ;  i < numActiveLeads ; i++ )
			{
				m_LeadLabels[i].Top = topOffset + leadOffset*i;
				m_LeadLabels[i].Visible = true ;
				m_LeadLabels[i].Text = m_LeadData.m_LeadLabels[i] ;
			}

			if ( numActiveLeads < 12 )
			{
				i = numActiveLeads;
				for (  ;i < 12 ; i++ )
				{
					m_LeadLabels[i].Visible = false ;
				}
			}
		}

		/// <summary>
		/// Both panels take the waveform control's scroll height so their rows match the traces.
		/// AutoScroll is then set false because setting AutoScrollMinSize turns it on; the panels
		/// show no bars of their own and are moved only by SynLabelViewScroll. SetupLeadLabels must
		/// run after, since it reads the new height.
		/// </summary>
		public void SynLabelScrollSize()
		{
			EcgPanel.AutoScrollMinSize = new System.Drawing.Size(EcgPanel.Width, rhythmStripWaveFormCtrl1.AutoScrollMinSize.Height) ;
			EcgPanel.AutoScroll = false ;
			rhythmStripAvgBeatPanel.AutoScrollMinSize = new System.Drawing.Size(rhythmStripAvgBeatPanel.Width, rhythmStripWaveFormCtrl1.AutoScrollMinSize.Height) ;
			rhythmStripAvgBeatPanel.AutoScroll = false ;

			SetupLeadLabels() ;
			EcgPanel.Refresh() ;
			rhythmStripAvgBeatPanel.Refresh();
		}

		private void RhythmStripScrollCtrl_Resize(object sender, System.EventArgs e)
		{
			// The average-beat area keeps a width of 8 major squares; the waveform takes the rest
			// and is pinned to the right edge. Example: MajorScaleWidth 20, control width 800,
			// EcgPanel 40 give a 600 pixel waveform starting at x 200.
			int width = Convert.ToInt32(rhythmStripWaveFormCtrl1.MajorScaleWidth * 8f);
			rhythmStripWaveFormCtrl1.Size = new Size(Width-width-EcgPanel.Width, Height);
			rhythmStripWaveFormCtrl1.Left = Width-rhythmStripWaveFormCtrl1.Size.Width;
			rhythmStripWaveFormCtrl1.Top = 0;
		}

		/// <summary>
		/// Hides the inherited setter, leaving AutoScroll read-only to callers of this type.
		/// </summary>
		new public bool AutoScroll
		{
			get{	return base.AutoScroll ; }
		}

		/// <summary>
		/// AutoScrollPosition reads back as negative offsets but is set with positive ones, hence
		/// the sign flip. Only the vertical offset is copied; the panels stay at horizontal 0.
		/// </summary>
		private void SynLabelViewScroll()
		{
			Point p = rhythmStripWaveFormCtrl1.AutoScrollPosition ;
			rhythmStripAvgBeatPanel.AutoScrollPosition = new Point(0, -p.Y) ;
			EcgPanel.AutoScrollPosition = new Point(0, -p.Y) ;
		}

		private void rhythmStripWaveFormCtrl1_VScrollChanged(object sender, System.EventArgs e)
		{
			SynLabelViewScroll() ;
		}

		private void OnRhythmStripMouseWheel(object sender, MouseEventArgs e)
		{
			SynLabelViewScroll() ;
		}

		/// <summary>
		/// Zoom changes the waveform's scroll height, so the panel heights are updated before the
		/// position is copied.
		/// </summary>
		private void rhythmStripWaveFormCtrl1_ZoomChanged(object sender, System.EventArgs e)
		{
			SynLabelScrollSize() ;
			SynLabelViewScroll() ;
		}

		/// <summary>
		/// Set current RhythmStrip for which ECG data will be displayed on this control.
		/// </summary>
		public void SetRhythmStrip(RhythmStrip rs)
		{
			// Compares references through object so any overloaded equality on RhythmStrip is
			// bypassed; passing the current strip again does nothing.
			if ( (object)m_RhythmStrip != (object)rs )
			{
				m_RhythmStrip = rs ;
				if ( m_RhythmStrip == null )
				{
					rhythmStripWaveFormCtrl1.UpdateData(null, m_LeadData) ;
				}
				else
				{
					rhythmStripWaveFormCtrl1.UpdateData(m_RhythmStrip.EcgData, m_LeadData) ;
				}
				rhythmStripAvgBeatPanel.Invalidate() ;
			}

		}

		private void EcgPanel_Paint(object sender, System.Windows.Forms.PaintEventArgs e)
		{
			Graphics g = e.Graphics;

			int top = 0 ;
			int left = m_Scaling.ScaleX(5);
			// Each of the pulse's three flat segments is 4 scaled pixels times the zoom wide.
			int unitWidth = Convert.ToInt32(m_Scaling.ScaleX(4) * rhythmStripWaveFormCtrl1.ZoomFactor );

			int leadCnt = m_LeadData.NumActiveLeads ;
			if ( leadCnt == 0 )
			{
				leadCnt = 1;
			}
			for ( int i = 0 ; i < leadCnt ; i++ )
			{
				// Pulse baseline is a quarter label height above the label's current Top, so it
				// moves with the labels as the panel scrolls. Pulse height is two major squares
				// times gain and zoom, e.g. 20*2*1*1 = 40 pixels.
				top = m_LeadLabels[i].Top - m_LeadLabels[i].Height/4 ;
				int height = Convert.ToInt32(2*m_Scaling.MajorScaleWidth*m_Gain*rhythmStripWaveFormCtrl1.ZoomFactor) ;
				int midline = top - height ;
								
				if ( m_LeadLabels[i].Visible )
				{
					g.DrawLine(m_CalibPen, left, top,				left+unitWidth, top);
					g.DrawLine(m_CalibPen, left+unitWidth, top,		left+unitWidth, midline);
					g.DrawLine(m_CalibPen, left+unitWidth, midline,	left+2*unitWidth, midline);
					g.DrawLine(m_CalibPen, left+2*unitWidth, midline,left+2*unitWidth, top);
					g.DrawLine(m_CalibPen, left+2*unitWidth, top,	left+3*unitWidth, top);
				}
			}
		}

		private void rhythmStripAvgBeatPanel_Paint(object sender, System.Windows.Forms.PaintEventArgs e)
		{
			Graphics g = e.Graphics;
			Point	p = rhythmStripAvgBeatPanel.AutoScrollPosition;

			// The translation moves drawing up by the panel's scroll offset, so the grid and beats
			// stay aligned with the waveform rows.
			g.TranslateTransform(Convert.ToSingle(p.X),Convert.ToSingle(p.Y));

			Size size = rhythmStripAvgBeatPanel.Size ;
			// The grid is drawn over the full scroll height, not just the visible size, so rows
			// below the fold also get a grid.
			if ( size.Height < rhythmStripAvgBeatPanel.AutoScrollMinSize.Height )
			{
				size.Height = rhythmStripAvgBeatPanel.AutoScrollMinSize.Height ;
			}

			
			rhythmStripWaveFormCtrl1.MajorMinorGrid.DrawMajorMinorGrid(e.Graphics, size.Width, size.Height) ;

			DrawAverageBeats(g);
		}

		private void DrawAvgBeatLead(Graphics g, Rectangle rect, AvgBeat ab, int leadIndex)
		{
			StringFormat sf = new StringFormat();
			sf.Alignment = StringAlignment.Center ;
			sf.LineAlignment = StringAlignment.Center ;

			
			string leadLabel = GenFunc.GetLeadLabel(leadIndex, m_Standard12Lead) ;

			int yOffset = rect.Top+rect.Height/2 ;
			int SAMPLES =  72 ;
			Point[] pt = new Point[SAMPLES] ;
			const int startIndex = 137 ;
			const int spacing = (360/72);
			// The window holds 72 points taken every 5 samples, 360 samples in all, starting 137
			// samples before the beat's isoelectric point plus its offset, clamped at sample 0.
			// Example: iso point 200 starts at sample 63 and ends at 418.
			int startIndex1 = ab.IsoPt + ab.IsoPtOffset - startIndex;
			if(startIndex1 < 0)
				startIndex1 = 0;
			// Vertical scale is two major squares per 410 sample units, further multiplied by gain
			// and zoom when plotting.
			float yFactor = m_Scaling.MajorScaleWidth*2/410f;
			for ( int i = 0 ; i < SAMPLES ; i++ )
			{
				pt[i].X = rect.Left+(i)*rect.Width/SAMPLES ;
				pt[i].Y = Convert.ToInt32(yOffset-ab.EcgData[Convert.ToInt32(startIndex1+i*spacing)].Get12LeadSampleFromIdx(leadIndex, m_Standard12Lead)*yFactor*m_Gain*rhythmStripWaveFormCtrl1.ZoomFactor) ;
			}

			g.SmoothingMode = SmoothingMode.AntiAlias;
			
			g.DrawLines(m_RhythmPen, pt);

			// Point 137/5 = 27 marks the isoelectric point when the window start was not clamped.
			int i180 = Convert.ToInt32(startIndex/spacing);
			int x180 = pt[i180].X ;
			int y180 = pt[i180].Y ;
			int offset = Convert.ToInt32( m_Scaling.MajorScaleWidth /2 * rhythmStripWaveFormCtrl1.ZoomFactor );
			g.DrawLine(m_ReferenceLinePen, x180, y180-offset, x180, y180+offset);

			// J point index is its sample distance from the window start divided by 5. Example: J
			// 283, start 63 gives point 44.
			int iJPt = Convert.ToInt32((ab.JPt+ab.JPtOffset-startIndex1)/spacing);
			int xJPt = pt[iJPt].X ;
			int yJPt = pt[iJPt].Y ;
			g.DrawLine(m_ReferenceLinePen, xJPt, yJPt-offset, xJPt, yJPt+offset);

			// This throws only after the beat and first two marks have been drawn.
			if( m_StressReport == null  )
			{
				throw new Exception("Stress Report object is either not set or null");
			}
			// The ST mark is placed the converted sample count, also divided by 5, after the J
			// point mark.
			int ist = Convert.ToInt32(AvgBeat.StMeasPointToSamplePoints( m_StressReport.TestData.UserSTMeasPt, (int)ab.StMeas.HR, m_StressReport.TestData.UserDefinedInterval )/spacing) ;
			int xst = pt[iJPt+ist].X ;
			int yst = pt[iJPt+ist].Y ;
			g.DrawLine(m_ReferenceLinePen, xst, yst-offset, xst, yst+offset);
		}

		private void DrawAverageBeats(Graphics g )
		{
			if ( m_RhythmStrip == null )
			{
			
				return ;
			}
		
			// Each active lead gets an equal slice of the scroll height; the beat takes 3.5 major
			// squares times zoom of width and the ST text fills the lower half of the row to its
			// right.
			int height = rhythmStripAvgBeatPanel.AutoScrollMinSize.Height ;
			int leadHeight = Convert.ToInt32(height/m_LeadData.NumActiveLeads) ;

			Size size = new Size(Convert.ToInt32(m_Scaling.MajorScaleWidth*3.5f*rhythmStripWaveFormCtrl1.ZoomFactor), leadHeight) ;
			Rectangle rect = new Rectangle(0, rhythmStripAvgBeatPanel.Top, size.Width, size.Height) ;

			Rectangle strRect = new Rectangle(size.Width, rect.Top+rect.Height/2, Convert.ToInt32(rhythmStripAvgBeatPanel.Width*rhythmStripWaveFormCtrl1.ZoomFactor)-size.Width, rect.Height/2) ;
			
			for ( int i = 0 ; i < m_LeadData.NumActiveLeads ; i++ )
			{
				// m_LeadIdxs maps each display row to the lead index drawn in it.
				DrawAvgBeatLead(g, rect, m_RhythmStrip.AverageBeat, m_LeadData.m_LeadIdxs[i]) ;
				DrawAvgBeatSTMeasNoUnits(g, strRect, m_RhythmStrip.AverageBeat, m_LeadData.m_LeadIdxs[i]);
	
				rect.Y += leadHeight ;
				strRect.Y += leadHeight;
			}
		}

		/// <summary>
		/// Draw AvgBeat parameters such as STL and STS.
		/// </summary>
		/// <param name="g"></param>
		/// <param name="rect">Rectangle into which STL and STS values are drawn</param>
		/// <param name="ab">AvgBeat object</param>
		/// <param name="leadIndex">Current lead index</param>
		private void DrawAvgBeatSTMeasNoUnits(Graphics g, Rectangle rect, AvgBeat ab, int leadIndex)
		{
			if ( m_StressReport == null )
			{
				throw new Exception("Stress Report object is either not set or null.") ;

			}		
			if ( CurrentProfile == null )
			{
                throw new Exception("Current Stress Profile object is either not set or null.");
			}

			string s;
			StringFormat sf;

			// Level and slope use the units chosen by the current profile's ST settings and the
			// report's user ST measurement point, each shown with one decimal and a loaded suffix.
			double step = ab.StMeas.GetStLevel(leadIndex, CurrentProfile.StSettings.LevelInMM, m_StressReport.TestData.UserSTMeasPt, m_Standard12Lead);
			s = step.ToString("#0.0 ") ;
			s += GenFunc.LoadString("STL")+"\n" ;
			s += ab.StMeas.GetStSlope(leadIndex, CurrentProfile.StSettings.SlopeInMvPerSec, m_StressReport.TestData.UserSTMeasPt, m_Standard12Lead).ToString("#0.0 ");
			s += GenFunc.LoadString("STS");

			sf = new StringFormat();
			sf.Alignment = StringAlignment.Near ;
			sf.LineAlignment = StringAlignment.Near;
			sf.FormatFlags = StringFormatFlags.NoWrap ;
			// The larger bold label font is used when zoomed in, the smaller font otherwise.
			if ( rhythmStripWaveFormCtrl1.ZoomFactor > 1 )
			{
				g.DrawString(s, m_LabelFont, Brushes.Black, rect, sf);
			}
			else
			{
				g.DrawString(s, m_Font, Brushes.Black, rect, sf);
			}
		}

		/// <summary>
		/// Moving the splitter changes the middle panel's width, so it is repainted to redraw the
		/// beats and text.
		/// </summary>
		private void splitter1_SplitterMoved(object sender, SplitterEventArgs e)
		{
			rhythmStripAvgBeatPanel.Refresh() ;
		}
	}
}
