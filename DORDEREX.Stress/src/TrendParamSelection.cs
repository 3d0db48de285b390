/*
 * A modal dialog for choosing which trend parameter goes on the left and right axes of a trend
 * chart, and, for lead-based parameters, whether to use the lead with the worst ST level or a lead
 * the user picks. The constructor builds the lead tables from the stress report, fills the lead
 * lists and sets the defaults. The Load event and SetData take a snapshot of the controls, and
 * Cancel puts that snapshot back, so a cancelled edit leaves the earlier choice in place. After
 * the dialog closes, callers read the choice through the getters, which also derive axis titles
 * and ranges from it.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using DORDEREX.Stress;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Lets the user choose the left and right trend parameters and their leads.
	/// </summary>
	internal class TrendParamSelection : System.Windows.Forms.Form
	{
		/// <summary>
		/// Required; the constructor throws without it. It supplies the lead layout and the worst
		/// ST lead.
		/// </summary>
		private StressReport			m_StressReport;
        /// <summary>
        /// Read only by GetTrendMinMax, for the ST level and ST slope unit settings.
        /// </summary>
        private StressProfile           m_CurProfile;

        //variables to save the current state
        private TrendParams m_curLfParam, m_curRtParam;
        private int			m_curLfLead, m_curRtLead;
        private bool m_bCurLead1, m_bCurLead2;
        /// <summary>
        /// Holds the labels shown in the lead lists and, by the same position, the standard lead
        /// index each label maps to.
        /// </summary>
        private LeadData    m_LeadData;

        /*--------------------CONTROLS----------------*/
        private System.Windows.Forms.GroupBox		LeftTrendGrpBox;
        private System.Windows.Forms.GroupBox		RightTrendGrpBox;
        private System.Windows.Forms.Label			ParamLabel;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.ComboBox		LeftParamCombo;
        private System.Windows.Forms.ComboBox		RightParamCombo;
        private System.Windows.Forms.RadioButton	RadioLeadWithWorstSTLevel1;
        private System.Windows.Forms.RadioButton	RadioSelectALead1;
        private System.Windows.Forms.RadioButton	RadioSelectALead2;
        private System.Windows.Forms.Label LeadLabel;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Button			btnOK;
        private System.Windows.Forms.Button			btnCancel;
        private System.Windows.Forms.Button			btnHelp;
        private System.Windows.Forms.RadioButton	RadioLeadWithWorstSTLevel2;
        private System.Windows.Forms.ComboBox LeadCombo1;
        private System.Windows.Forms.ComboBox LeadCombo2;
        /*---------------------------------------------*/

        private System.ComponentModel.Container components = null;

		/// <summary>
		/// InitializeComponent must run first, because every control used below is created there.
		/// </summary>
		public TrendParamSelection(StressReport sr, StressProfile sp)
		{

			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();


			m_StressReport = sr;
			if(m_StressReport == null)
			{
				// any error here should be logged not show to user as they shouldn't see
				// this window if there isn't a stress report.
				throw new Exception("The StressReport object is either null or not set.");
			}
            // The lead tables follow the report's acquisition type, so the lead lists may differ
            // from the designer's fixed twelve labels.
            m_LeadData = new LeadData(m_StressReport.TestData.Standard12Lead, 0);
            m_LeadData.SetRtLeadData(m_StressReport.TestData.Standard12Lead,
                                     m_StressReport.TestData.Standard12Lead ? 11 : 6 );

            SetProfile(sp);
			// Must follow the LeadData setup, because it copies m_LeadData's labels into both lead
			// lists.
			LoadLeadComboBoxes();

            // Setting SelectedIndex fires the SelectedIndexChanged handlers. For example, Heart
            // Rate on the left disables its lead radios, while ST Level on the right enables them
            // and briefly enables LeadCombo2, because no worst-ST radio is checked yet.
            LeftParamCombo.SelectedIndex    = (int)TrendParams.TREND_HR;
            RightParamCombo.SelectedIndex   = (int)TrendParams.TREND_ST_LEVEL;
            // Checking the worst-ST radios fires their CheckedChanged handlers, which disable both
            // lead lists again, since "Select A Lead" is not checked.
            RadioLeadWithWorstSTLevel1.Checked  = true;
            RadioLeadWithWorstSTLevel2.Checked  = true;
            // STD_12_LEADS.I is used here as a position in the loaded label list.
            LeadCombo1.SelectedIndex        = (int)STD_12_LEADS.I;
            LeadCombo2.SelectedIndex        = (int)STD_12_LEADS.I;
        }
        
        private void LoadLeadComboBoxes()
		{
			// Clearing first stops the labels being added twice if this runs again.
			LeadCombo1.Items.Clear();
		    LeadCombo2.Items.Clear();

			LeadCombo1.Items.AddRange(m_LeadData.m_LeadLabels);
		    LeadCombo2.Items.AddRange(m_LeadData.m_LeadLabels);
        }
		
		/// <summary>
		/// Sets the profile used for axis titles and ranges.
		/// </summary>
		public void SetProfile(StressProfile sp)
		{
			m_CurProfile = sp;			
		}


		/// <summary>
		/// Load fires before the form is first shown, so the defaults from the constructor become
		/// the state that Cancel returns to.
		/// </summary>
		private void TrendParamSelection_Load(object sender, System.EventArgs e)
		{
			SaveCurrentState();
		}

        public void SetData( TrendParams lfParam, int lfLead, TrendParams rtParam, int rtLead )
		{
			LeftParamCombo.SelectedIndex = (int)lfParam;
			// Only ST level, ST slope and QRS amplitude use a lead. For any other parameter the
			// lead argument is ignored and the radios are left as they are.
			if( lfParam == TrendParams.TREND_ST_LEVEL || lfParam == TrendParams.TREND_ST_SLOPE ||
                lfParam == TrendParams.TREND_QRS_AMPLITUDE)
			{
				LeadCombo1.SelectedIndex = lfLead;
				// Both radios sit in the same group box, so checking this one unchecks the
				// worst-ST radio.
				RadioSelectALead1.Checked = true;
			}
			RightParamCombo.SelectedIndex = (int)rtParam;
			if( rtParam == TrendParams.TREND_ST_LEVEL || rtParam == TrendParams.TREND_ST_SLOPE ||
                rtParam == TrendParams.TREND_QRS_AMPLITUDE)
			{
				LeadCombo2.SelectedIndex = rtLead;
				RadioSelectALead2.Checked = true;
			}
			// Takes a new snapshot, so Cancel returns to the values the caller passed in, not to
			// the constructor's defaults.
			SaveCurrentState();
		}


		/// <summary>
		/// The worst-ST radios are not stored, because each one is the opposite of its "Select A
		/// Lead" radio.
		/// </summary>
		private void SaveCurrentState()
	    {
            m_curLfParam    = (TrendParams)LeftParamCombo.SelectedIndex;
            m_curRtParam    = (TrendParams)RightParamCombo.SelectedIndex;			
            m_curLfLead     = LeadCombo1.SelectedIndex;
            m_curRtLead     = LeadCombo2.SelectedIndex;
            m_bCurLead1     = RadioSelectALead1.Checked;
            m_bCurLead2     = RadioSelectALead2.Checked;
        }

        /// <summary>
        /// Setting the parameter lists first fires their handlers. The radios are then set, which
        /// fires the radio handlers, so the enabled state of each lead list matches the restored
        /// choice before its index is set.
        /// </summary>
        private void RestoreState()
	    {
            LeftParamCombo.SelectedIndex        = (int)m_curLfParam;
            RightParamCombo.SelectedIndex       = (int)m_curRtParam;
            RadioLeadWithWorstSTLevel1.Checked  = !m_bCurLead1;
            RadioLeadWithWorstSTLevel2.Checked  = !m_bCurLead2;
            RadioSelectALead1.Checked           = m_bCurLead1;
            RadioSelectALead2.Checked           = m_bCurLead2;
            LeadCombo1.SelectedIndex            = m_curLfLead;
            LeadCombo2.SelectedIndex            = m_curRtLead;            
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
            this.btnOK = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.btnHelp = new System.Windows.Forms.Button();
            this.LeftTrendGrpBox = new System.Windows.Forms.GroupBox();
            this.LeadCombo1 = new System.Windows.Forms.ComboBox();
            this.LeadLabel = new System.Windows.Forms.Label();
            this.RadioSelectALead1 = new System.Windows.Forms.RadioButton();
            this.RadioLeadWithWorstSTLevel1 = new System.Windows.Forms.RadioButton();
            this.LeftParamCombo = new System.Windows.Forms.ComboBox();
            this.ParamLabel = new System.Windows.Forms.Label();
            this.RightTrendGrpBox = new System.Windows.Forms.GroupBox();
            this.label1 = new System.Windows.Forms.Label();
            this.RightParamCombo = new System.Windows.Forms.ComboBox();
            this.RadioLeadWithWorstSTLevel2 = new System.Windows.Forms.RadioButton();
            this.RadioSelectALead2 = new System.Windows.Forms.RadioButton();
            this.label2 = new System.Windows.Forms.Label();
            this.LeadCombo2 = new System.Windows.Forms.ComboBox();
            this.LeftTrendGrpBox.SuspendLayout();
            this.RightTrendGrpBox.SuspendLayout();
            this.SuspendLayout();
            // 
            // btnOK
            // 
            this.btnOK.Location = new System.Drawing.Point(128, 208);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(75, 23);
            this.btnOK.TabIndex = 0;
            this.btnOK.Text = "OK";
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(216, 208);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 0;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // btnHelp
            // 
            this.btnHelp.Location = new System.Drawing.Point(304, 208);
            this.btnHelp.Name = "btnHelp";
            this.btnHelp.Size = new System.Drawing.Size(75, 23);
            this.btnHelp.TabIndex = 0;
            this.btnHelp.Text = "Help";
            this.btnHelp.Click += new System.EventHandler(this.btnHelp_Click);
            // 
            // LeftTrendGrpBox
            // 
            this.LeftTrendGrpBox.Controls.Add(this.LeadCombo1);
            this.LeftTrendGrpBox.Controls.Add(this.LeadLabel);
            this.LeftTrendGrpBox.Controls.Add(this.RadioSelectALead1);
            this.LeftTrendGrpBox.Controls.Add(this.RadioLeadWithWorstSTLevel1);
            this.LeftTrendGrpBox.Controls.Add(this.LeftParamCombo);
            this.LeftTrendGrpBox.Controls.Add(this.ParamLabel);
            this.LeftTrendGrpBox.Location = new System.Drawing.Point(8, 8);
            this.LeftTrendGrpBox.Name = "LeftTrendGrpBox";
            this.LeftTrendGrpBox.Size = new System.Drawing.Size(248, 184);
            this.LeftTrendGrpBox.TabIndex = 1;
            this.LeftTrendGrpBox.TabStop = false;
            this.LeftTrendGrpBox.Text = "Left Trend";
            // 
            // LeadCombo1
            // 
            this.LeadCombo1.BackColor = System.Drawing.SystemColors.Window;
            this.LeadCombo1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.LeadCombo1.Items.AddRange(new object[] {
            "I",
            "II",
            "III",
            "aVR",
            "aVL",
            "aVF",
            "V1",
            "V2",
            "V3",
            "V4",
            "V5",
            "V6"});
            this.LeadCombo1.Location = new System.Drawing.Point(104, 136);
            this.LeadCombo1.Name = "LeadCombo1";
            this.LeadCombo1.Size = new System.Drawing.Size(64, 21);
            this.LeadCombo1.TabIndex = 5;
            // 
            // LeadLabel
            // 
            this.LeadLabel.Location = new System.Drawing.Point(40, 136);
            this.LeadLabel.Name = "LeadLabel";
            this.LeadLabel.Size = new System.Drawing.Size(48, 16);
            this.LeadLabel.TabIndex = 4;
            this.LeadLabel.Text = "Lead";
            this.LeadLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // RadioSelectALead1
            // 
            this.RadioSelectALead1.Location = new System.Drawing.Point(24, 96);
            this.RadioSelectALead1.Name = "RadioSelectALead1";
            this.RadioSelectALead1.Size = new System.Drawing.Size(104, 24);
            this.RadioSelectALead1.TabIndex = 3;
            this.RadioSelectALead1.Text = "Select A Lead";
            // 
            // RadioLeadWithWorstSTLevel1
            // 
            this.RadioLeadWithWorstSTLevel1.Location = new System.Drawing.Point(24, 64);
            this.RadioLeadWithWorstSTLevel1.Name = "RadioLeadWithWorstSTLevel1";
            this.RadioLeadWithWorstSTLevel1.Size = new System.Drawing.Size(216, 24);
            this.RadioLeadWithWorstSTLevel1.TabIndex = 2;
            this.RadioLeadWithWorstSTLevel1.Text = "Lead With Worst ST Level Depression";
            this.RadioLeadWithWorstSTLevel1.CheckedChanged += new System.EventHandler(this.RadioLeadWithWorstSTLevel1_CheckedChanged);
            // 
            // LeftParamCombo
            // 
            this.LeftParamCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.LeftParamCombo.Items.AddRange(new object[] {
            "Heart Rate",
            "QRS Amplitude",
            "ST Level",
            "ST Slope"});
            this.LeftParamCombo.Location = new System.Drawing.Point(104, 24);
            this.LeftParamCombo.Name = "LeftParamCombo";
            this.LeftParamCombo.Size = new System.Drawing.Size(121, 21);
            this.LeftParamCombo.TabIndex = 1;
            this.LeftParamCombo.SelectedIndexChanged += new System.EventHandler(this.LeftParamCombo_SelectedIndexChanged);
            // 
            // ParamLabel
            // 
            this.ParamLabel.Location = new System.Drawing.Point(16, 24);
            this.ParamLabel.Name = "ParamLabel";
            this.ParamLabel.Size = new System.Drawing.Size(64, 24);
            this.ParamLabel.TabIndex = 0;
            this.ParamLabel.Text = "Parameter";
            this.ParamLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // RightTrendGrpBox
            // 
            this.RightTrendGrpBox.Controls.Add(this.label1);
            this.RightTrendGrpBox.Controls.Add(this.RightParamCombo);
            this.RightTrendGrpBox.Controls.Add(this.RadioLeadWithWorstSTLevel2);
            this.RightTrendGrpBox.Controls.Add(this.RadioSelectALead2);
            this.RightTrendGrpBox.Controls.Add(this.label2);
            this.RightTrendGrpBox.Controls.Add(this.LeadCombo2);
            this.RightTrendGrpBox.Location = new System.Drawing.Point(264, 8);
            this.RightTrendGrpBox.Name = "RightTrendGrpBox";
            this.RightTrendGrpBox.Size = new System.Drawing.Size(240, 184);
            this.RightTrendGrpBox.TabIndex = 2;
            this.RightTrendGrpBox.TabStop = false;
            this.RightTrendGrpBox.Text = "Right Trend";
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(16, 24);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(72, 24);
            this.label1.TabIndex = 0;
            this.label1.Text = "Parameter";
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // RightParamCombo
            // 
            this.RightParamCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.RightParamCombo.Items.AddRange(new object[] {
            "Heart Rate",
            "QRS Amplitude",
            "ST Level",
            "ST Slope"});
            this.RightParamCombo.Location = new System.Drawing.Point(104, 24);
            this.RightParamCombo.Name = "RightParamCombo";
            this.RightParamCombo.Size = new System.Drawing.Size(121, 21);
            this.RightParamCombo.TabIndex = 1;
            this.RightParamCombo.SelectedIndexChanged += new System.EventHandler(this.RightParamCombo_SelectedIndexChanged);
            // 
            // RadioLeadWithWorstSTLevel2
            // 
            this.RadioLeadWithWorstSTLevel2.Location = new System.Drawing.Point(16, 64);
            this.RadioLeadWithWorstSTLevel2.Name = "RadioLeadWithWorstSTLevel2";
            this.RadioLeadWithWorstSTLevel2.Size = new System.Drawing.Size(216, 24);
            this.RadioLeadWithWorstSTLevel2.TabIndex = 2;
            this.RadioLeadWithWorstSTLevel2.Text = "Lead With Worst ST Level Depression";
            this.RadioLeadWithWorstSTLevel2.CheckedChanged += new System.EventHandler(this.RadioLeadWithWorstSTLevel2_CheckedChanged);
            // 
            // RadioSelectALead2
            // 
            this.RadioSelectALead2.Location = new System.Drawing.Point(16, 96);
            this.RadioSelectALead2.Name = "RadioSelectALead2";
            this.RadioSelectALead2.Size = new System.Drawing.Size(104, 24);
            this.RadioSelectALead2.TabIndex = 3;
            this.RadioSelectALead2.Text = "Select A Lead";
            // 
            // label2
            // 
            this.label2.Location = new System.Drawing.Point(32, 136);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(48, 16);
            this.label2.TabIndex = 4;
            this.label2.Text = "Lead";
            this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // LeadCombo2
            // 
            this.LeadCombo2.BackColor = System.Drawing.SystemColors.Window;
            this.LeadCombo2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.LeadCombo2.Items.AddRange(new object[] {
            "I",
            "II",
            "III",
            "aVR",
            "aVL",
            "aVF",
            "V1",
            "V2",
            "V3",
            "V4",
            "V5",
            "V6"});
            this.LeadCombo2.Location = new System.Drawing.Point(104, 136);
            this.LeadCombo2.Name = "LeadCombo2";
            this.LeadCombo2.Size = new System.Drawing.Size(64, 21);
            this.LeadCombo2.TabIndex = 5;
            // 
            // TrendParamSelection
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(512, 245);
            this.ControlBox = false;
            this.Controls.Add(this.RightTrendGrpBox);
            this.Controls.Add(this.LeftTrendGrpBox);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnHelp);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "TrendParamSelection";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Trend Parameters Selection";
            this.Load += new System.EventHandler(this.TrendParamSelection_Load);
            this.LeftTrendGrpBox.ResumeLayout(false);
            this.RightTrendGrpBox.ResumeLayout(false);
            this.ResumeLayout(false);

		}
		#endregion
        
		/// <summary>
		/// Index 0 is Heart Rate, which has no lead, so both radios and the lead list are disabled.
		/// For example, ST Slope with "Select A Lead" checked enables all three, while ST Slope
		/// with worst-ST checked leaves the list disabled.
		/// </summary>
		private void LeftParamCombo_SelectedIndexChanged(object sender, System.EventArgs e)
		{
            bool bEnable = true;
		    if( LeftParamCombo.SelectedIndex == 0 )
		    {
                bEnable = false;			
		    }
            RadioLeadWithWorstSTLevel1.Enabled  = bEnable;
            RadioSelectALead1.Enabled           = bEnable;
            LeadCombo1.Enabled                  = false;
            if (bEnable && !RadioLeadWithWorstSTLevel1.Checked)
            {
                LeadCombo1.Enabled              = bEnable;
            }
		}
		
		private void RightParamCombo_SelectedIndexChanged(object sender, System.EventArgs e)
		{
            bool bEnable = true;
            if (RightParamCombo.SelectedIndex == 0)
            {
                bEnable = false;			
            }
            RadioLeadWithWorstSTLevel2.Enabled  = bEnable;
            RadioSelectALead2.Enabled           = bEnable;
            LeadCombo2.Enabled                  = false;
            if (bEnable && !RadioLeadWithWorstSTLevel2.Checked)
            {
                LeadCombo2.Enabled              = bEnable;
            }
        }
		
		/// <summary>
		/// Fires both when this radio is checked and when it is unchecked. The lead list is enabled
		/// only while "Select A Lead" is the checked one.
		/// </summary>
		private void RadioLeadWithWorstSTLevel1_CheckedChanged(object sender, System.EventArgs e)
		{
            bool bEnable = true;
		    if( !RadioSelectALead1.Checked )
		    {
                bEnable = false;			
		    }
            LeadCombo1.Enabled = bEnable;
		}
		
		private void RadioLeadWithWorstSTLevel2_CheckedChanged(object sender, System.EventArgs e)
		{
            bool bEnable = true;
		    if( !RadioSelectALead2.Checked )
		    {
                bEnable = false;			
		    }
            LeadCombo2.Enabled = bEnable;
        }

		
		private void btnOK_Click(object sender, System.EventArgs e)
		{
			// Both axes showing the same parameter is rejected. The message is looked up by
			// resource key, and the dialog stays open because DialogResult is not set.
			if( LeftParamCombo.SelectedIndex == RightParamCombo.SelectedIndex )
			{
                GenFunc.ShowErrorMessage( "ErrSameTrendParamForLfRtAxis" );
				return;
			}
            // Setting DialogResult closes the modal dialog.
            DialogResult = DialogResult.OK;
		}

		private void btnCancel_Click(object sender, System.EventArgs e)
		{
		  // The button's DialogResult is Cancel, so the form still closes. Restoring first means
		  // the getters report the earlier selection.
		  RestoreState(); 
		}
	
		/// <summary>
		/// The cast relies on the TrendParams values 0 to 3 matching the list order: Heart Rate,
		/// QRS Amplitude, ST Level, ST Slope.
		/// </summary>
		public TrendParams GetLeftTrend()
		{
			return (TrendParams)(LeftParamCombo.SelectedIndex);
		}

		public TrendParams GetRightTrend()
		{
            return (TrendParams)(RightParamCombo.SelectedIndex);
		}
		
		public bool UseWorstSTLevelLeft()
		{
			return RadioLeadWithWorstSTLevel1.Checked;
		}
		
		public bool UseWorstSTLevelRight()
		{
			return RadioLeadWithWorstSTLevel2.Checked;
		}

		/// <summary>
		/// A worst-ST choice returns the report's summary lead and ignores the list. Otherwise the
		/// list position is turned into a standard lead through m_LeadIdxs, because the loaded
		/// label order may not be the standard order.
		/// </summary>
		public STD_12_LEADS GetLeftLeadSel()
		{
			// We want to use the standard leads, no need to call 
			// GetLeadBasedOnAcquisition
			if(RadioLeadWithWorstSTLevel1.Checked == true)
			{
				return m_StressReport.TestSummary.MaxSTLead;
			}

			return (STD_12_LEADS)m_LeadData.m_LeadIdxs[ LeadCombo1.SelectedIndex ];
		}

		public STD_12_LEADS GetRightLeadSel()
		{
			// We want to use the standard leads, no need to call 
			// GetLeadBasedOnAcquisition
			if(RadioLeadWithWorstSTLevel2.Checked == true)
			{
				return m_StressReport.TestSummary.MaxSTLead;
			}

			return (STD_12_LEADS)m_LeadData.m_LeadIdxs[ LeadCombo2.SelectedIndex ];
		}

		/// <summary>
		/// Maps the parameter to a resource key and loads the localized text. It also covers
		/// parameters not offered in the lists, such as METS or blood pressure. An unmapped value
		/// gives an empty string without any lookup.
		/// </summary>
		public string GetTrendParamName(TrendParams eTrendParam)
		{
			string strParam = "";
			switch(eTrendParam)
			{
				case TrendParams.TREND_HR:				strParam = "HeartRate"; break;
                case TrendParams.TREND_QRS_AMPLITUDE:   strParam = "QRSAmp"; break;
				case TrendParams.TREND_ST_LEVEL:		strParam = "STLevel"; break;
				case TrendParams.TREND_ST_SLOPE:		strParam = "STSlope"; break;
				case TrendParams.TREND_METS:			strParam = "METS"; break;
				case TrendParams.TREND_SYSTOLIC:		strParam = "Systolic"; break;
				case TrendParams.TREND_DIASTOLIC:		strParam = "Diastolic"; break;
				case TrendParams.TREND_DP:				strParam = "DPOver100"; break;
				case TrendParams.TREND_VE_COUNT:		strParam = "VeMin"; break;
				default:								strParam = ""; break;
			}
			if(strParam != "")
			{
				return GenFunc.LoadString(strParam);
			}
			else
			{
				return string.Empty;
			}
		}

		/// <summary>
		/// Lead-based parameters get the lead label in parentheses, for example the "STLevel" text
		/// followed by " (V5)". The label is formatted to match the report's acquisition type.
		/// </summary>
		public string GetLeftAxisTitle()
		{
			TrendParams eParams = this.GetLeftTrend();
			string sTrend = this.GetTrendParamName(eParams);
            if (eParams == TrendParams.TREND_ST_LEVEL || eParams == TrendParams.TREND_ST_SLOPE || 
                eParams == TrendParams.TREND_QRS_AMPLITUDE)
			{
				sTrend += " (" + GenFunc.GetLeadLabel( (int)GetLeftLeadSel(), m_StressReport.TestData.Standard12Lead ) + ")";
			}
			return sTrend;
		}

		public string GetRightAxisTitle()
		{
			TrendParams eParams = this.GetRightTrend();
			string sTrend = this.GetTrendParamName(eParams);
            if (eParams == TrendParams.TREND_ST_LEVEL || eParams == TrendParams.TREND_ST_SLOPE || 
                eParams == TrendParams.TREND_QRS_AMPLITUDE)
			{
				sTrend += " (" + GenFunc.GetLeadLabel( (int)GetRightLeadSel(), m_StressReport.TestData.Standard12Lead ) + ")";
			}
			return sTrend;
		}

		public void GetLeftAxisMinMax( ref double dMin, ref double dMax )
		{
			TrendParams eParams = this.GetLeftTrend();
			this.GetTrendMinMax(eParams, ref dMin, ref dMax );
		}

		public void GetRightAxisMinMax( ref double dMin, ref double dMax )
		{
			TrendParams eParams = this.GetRightTrend();
			this.GetTrendMinMax(eParams, ref dMin, ref dMax );
		}

		/// <summary>
		/// Both ref values are always overwritten. ST level is ±5 when the profile measures level
		/// in mm, otherwise ±0.5. ST slope is ±10 when it is in mV per second, otherwise ±100. Any
		/// unmapped parameter gets ±10.
		/// </summary>
		public void GetTrendMinMax(TrendParams eTrendParam, ref double dMin, ref double dMax )
		{
            switch (eTrendParam)
            {
                case TrendParams.TREND_HR: dMax = 300; dMin = 0; break;
                case TrendParams.TREND_QRS_AMPLITUDE: dMax = 5; dMin = 0; break;
                case TrendParams.TREND_ST_LEVEL: dMax = m_CurProfile.StSettings.LevelInMM ? 5 : .5;
                    dMin = m_CurProfile.StSettings.LevelInMM ? -5 : -.5; break;
                case TrendParams.TREND_ST_SLOPE: dMax = m_CurProfile.StSettings.SlopeInMvPerSec ? 10 : 100;
                    dMin = m_CurProfile.StSettings.SlopeInMvPerSec ? -10 : -100; break;
                case TrendParams.TREND_METS: dMax = 20; dMin = 0; break;
                case TrendParams.TREND_SYSTOLIC: dMax = 300; dMin = 0; break;
                case TrendParams.TREND_DIASTOLIC: dMax = 300; dMin = 0; break;
                case TrendParams.TREND_DP: dMax = 500; dMin = 0; break;
                case TrendParams.TREND_VE_COUNT: dMax = 20; dMin = 0; break;
                default: dMax = 10; dMin = -10; break;
            }
		}

		/// <summary>
		/// Opens the help topic for this screen, with the dialog as the owner.
		/// </summary>
		private void btnHelp_Click(object sender, System.EventArgs e)
		{
            Help.ShowHelp(this, StressHelp.HelpFileEZ, StressHelp.TrendParamSelectScreen);
		}
	}
}
