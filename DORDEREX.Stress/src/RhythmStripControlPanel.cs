using System;
using System.Drawing;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
	/// <summary>
	/// The average beat control panel for rhythm strips: it shows the phase, stage and exercise
	/// level of the current strip and adds a gain button and a lead group combo.
	/// </summary>
	internal class RhythmStripControlPanel : AvgBeatControlPanel
	{
		public delegate void GainBtnClickEventHandler(object sender, System.EventArgs e);
		public event GainBtnClickEventHandler GainBtnClick;

		public delegate void LeadComboSelectionChangedEventHandler(object sender, System.EventArgs e);
		public event LeadComboSelectionChangedEventHandler LeadComboSelectionChanged;

		private System.Windows.Forms.Button btnGain;
		private System.Windows.Forms.ComboBox LeadCombo;
		private ECG_GAIN m_Gain = ECG_GAIN.STANDARD;
		private bool m_bStd12LeadSystem = true;

		public RhythmStripControlPanel()
		{
			this.btnGain = new System.Windows.Forms.Button();
			this.LeadCombo = new System.Windows.Forms.ComboBox();

			this.btnGain.Location = new System.Drawing.Point(8, 440);
			this.btnGain.Name = "btnGain";
			this.btnGain.Size = new System.Drawing.Size(80, 32);
			this.btnGain.Click += new System.EventHandler(this.btnGain_Click);

			this.LeadCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.LeadCombo.Location = new System.Drawing.Point(96, 446);
			this.LeadCombo.Name = "LeadCombo";
			this.LeadCombo.Size = new System.Drawing.Size(96, 21);
			this.LeadCombo.SelectedIndexChanged += new System.EventHandler(this.LeadCombo_SelectedIndexChanged);

			this.Controls.Add(this.btnGain);
			this.Controls.Add(this.LeadCombo);

			LeadData.LoadLgComboBox(this.LeadCombo, m_bStd12LeadSystem);
			this.btnGain.Text = GenFunc.GetGainLabel((int)m_Gain);
		}

		/// <summary>
		/// The gain the strip is shown at; the button shows it.
		/// </summary>
		public ECG_GAIN Gain
		{
			get
			{
				return m_Gain;
			}
			set
			{
				m_Gain = value;
				bool bStandard = (m_Gain == ECG_GAIN.STANDARD);
				btnGain.BackColor = bStandard ? SystemColors.Control : Color.Yellow;
				btnGain.ForeColor = bStandard ? SystemColors.ControlText : Color.Black;
				btnGain.Text = GenFunc.GetGainLabel((int)m_Gain);
			}
		}

		/// <summary>
		/// The lead system: the lead group combo is reloaded with its groups.
		/// </summary>
		public bool Std12LeadSystem
		{
			get
			{
				return m_bStd12LeadSystem;
			}
			set
			{
				m_bStd12LeadSystem = value;
				int iSel = LeadCombo.SelectedIndex;
				LeadData.LoadLgComboBox(this.LeadCombo, m_bStd12LeadSystem);
				if (iSel < LeadCombo.Items.Count)
					LeadCombo.SelectedIndex = iSel;
			}
		}

		/// <summary>
		/// The selected lead group (-1 when none).
		/// </summary>
		public int LeadComboSelection
		{
			get
			{
				return LeadCombo.SelectedIndex;
			}
			set
			{
				if (value < LeadCombo.Items.Count)
					LeadCombo.SelectedIndex = value;
			}
		}

		/// <summary>
		/// Shows the phase, stage and exercise level of a strip, and its accepted state; null
		/// clears the display.
		/// </summary>
		public void SetRhythmStrip(RhythmStrip rs)
		{
			this.radioButtonAccept.Enabled =
				this.radioButtonReject.Enabled = (rs != null && m_bAllowEdit);

			if (rs == null)
			{
				EraseData();
				return;
			}

			UpdateDisplay(rs.PhaseAndStage, rs.StMeas, rs.ExerciseLevel);

			if (rs.Accepted)
				this.radioButtonAccept.Checked = true;
			else
				this.radioButtonReject.Checked = true;
		}

		private void btnGain_Click(object sender, System.EventArgs e)
		{
			if (GainBtnClick != null)
				GainBtnClick(this, e);
		}

		private void LeadCombo_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			if (LeadComboSelectionChanged != null)
				LeadComboSelectionChanged(this, e);
		}
	}
}
