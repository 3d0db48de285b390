/*
 * Switches the real-time form between an expanded ECG layout and the normal layout. The expanded
 * layout hides the heart rate, ST and blood pressure charts, their labels and the average-beat
 * tabs, and shows AvgBeat0. The normal layout reverses this. Each branch moves the remaining
 * controls through m_Scaling, resizes RtEcgCtrl, flips m_IsExpanded and sets the button text.
 * UpdateToolTip runs last and reads the flag, so the flag must already hold the new state.
 */
using System;
using System.Windows.Forms;
using AUTODETECTXLib;
using C1.Win.C1Chart;
using FarPoint.Win.Spread;
using FarPoint.Win.Spread.CellType;
using CDLib;
using DORDEREX;
using CDIntfEx;

namespace DORDEREX.Stress
{
	internal partial class StressRtForm : System.Windows.Forms.Form
	{
		private void ExpandEcg_Click(object sender, System.EventArgs e)
		{
			// Each branch sets m_IsExpanded to the opposite value at its end, so repeated clicks
			// alternate between the two layouts.
			if (!m_IsExpanded)
			{
				HeartRateLabel.Visible = false;
				HrChart.Visible = false;
				StLevelLabel.Visible = false;
				StSlopeLabel.Visible = false;
				StChart.Visible = false;
				BpLabel.Visible = false;
				BpChart.Visible = false;
				AvgBeatTabCtrl.Visible = false;
				ProtocolLabel.Visible = false;

                // Positions and sizes are given as fixed design coordinates, and m_Scaling
                // converts them before they are applied.
                Protocol.Location = m_Scaling.ScalePoint(854,80);
				Protocol.Width = m_Scaling.ScaleX(164);
				ExerDevControl.Location = m_Scaling.ScalePoint(854,106);

				StLeadCombo.Location = m_Scaling.ScalePoint(854,240);

				MessageDisplay.Location = m_Scaling.ScalePoint(546,720);

                AvgBeat0.Location = m_Scaling.ScalePoint(854, 264);
                AvgBeat0.Visible = true;

				m_Scaling.ScaleControl(StageDown, 854,488,74,32);
				m_Scaling.ScaleControl(StageUp,946,488,74,32);
				m_Scaling.ScaleControl(StageHold,854,526,74,32);
				m_Scaling.ScaleControl(EnterBp,946,526,74,32);
				m_Scaling.ScaleControl(RestingEcg,854,564,74,32);
				m_Scaling.ScaleControl(Settings,946,564,74,32);
				if (m_RestingEcgButtonIsRecovery)
				{
					// As recovery, the button stretches to the right edge of Settings. At scale 1,
					// Settings.Right is 946+74=1020, so the width is 1020-854=166, which covers
					// the cell beside it.
					RestingEcg.Width = Settings.Right - RestingEcg.Left;
				}
				m_Scaling.ScaleControl(Print,854,602,74,32);
				m_Scaling.ScaleControl(Freeze,946,602,74,32);
				m_Scaling.ScaleControl(SaveEcg,854,640,74,32);
				m_Scaling.ScaleControl(AdjustST,946,640,74,32);
				m_Scaling.ScaleControl(ExitButton,946,678,74,32);
				RtEcgCtrl.Width = m_Scaling.ScaleX(846);
				// ResizeEcgPanel is called after the width is set, so the panel is laid out to the
				// new width.
				RtEcgCtrl.ResizeEcgPanel();

                m_IsExpanded = true;
                ExpandEcg.Text = GenFunc.LoadString("UnexpandEcg");
			}
			else
			{
				HeartRateLabel.Visible = true;
				HrChart.Visible = true;
				StLevelLabel.Visible = true;
				StSlopeLabel.Visible = true;
				StChart.Visible = true;
				BpLabel.Visible = true;
				BpChart.Visible = true;
				AvgBeatTabCtrl.Visible = true;
				ProtocolLabel.Visible = true;

				Protocol.Location = m_Scaling.ScalePoint(786,612);
				Protocol.Width = m_Scaling.ScaleX(230);
				ExerDevControl.Location = m_Scaling.ScalePoint(540,612);

				StLeadCombo.Location = m_Scaling.ScalePoint(752,80);

				MessageDisplay.Location = m_Scaling.ScalePoint(540,584);
				AvgBeat0.Visible = false;

				m_Scaling.ScaleControl(StageDown, 708,636,94,32);
				m_Scaling.ScaleControl(StageHold,816,636,94,32);
				m_Scaling.ScaleControl(StageUp,924,636,94,32);
				m_Scaling.ScaleControl(EnterBp,708,672,76,32);
				m_Scaling.ScaleControl(Print,786,672,76,32);
				m_Scaling.ScaleControl(RestingEcg,864,672,76,32);
				m_Scaling.ScaleControl(Settings,942,672,76,32);
				if (m_RestingEcgButtonIsRecovery)
				{
					// The same stretch applies in the normal layout. At scale 1, 942+76=1018 minus
					// 864 gives a width of 154.
					RestingEcg.Width = Settings.Right - RestingEcg.Left;
				}
				m_Scaling.ScaleControl(SaveEcg,708,708,76,32);
				m_Scaling.ScaleControl(Freeze,786,708,76,32);
				m_Scaling.ScaleControl(AdjustST,864,708,76,32);
				m_Scaling.ScaleControl(ExitButton,942,708,76,32);
				RtEcgCtrl.Width = m_Scaling.ScaleX(532);
				RtEcgCtrl.ResizeEcgPanel();

                m_IsExpanded = false;
                ExpandEcg.Text = GenFunc.LoadString("ExpandEcg");
			}
			// This runs after both branches have updated m_IsExpanded, so the tooltip matches the
			// new layout.
			UpdateToolTip();
		}

		private void UpdateToolTip()
		{
			toolTip1.SetToolTip(ExpandEcg, m_IsExpanded ? GenFunc.LoadString("ToolTipUnexpandEcg") :
				GenFunc.LoadString("ToolTipExpandEcg"));
		}
		
		private struct FunctionKeyState
		{
			public bool KeyIsDown;
			public bool KeyIsUp;
		}

		private delegate void ProcKeyDelegate();
	}
}
