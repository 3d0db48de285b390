/*
 * Builds the rows of the stress test summary table from a StressReport. The constructor records
 * where each phase starts in the averaged-beat list, sorts the three worst ST leads, sets how many
 * exercise-load parameters the test type has and allocates RowData. GenRowData must be called
 * next. It writes one row per pre-exercise stage and splits exercise and recovery stages into rows
 * of up to 60 seconds. Each row is filled from averaged beats, BP samples and the HR, VE and
 * device trends. Until GenRowData runs, NumRows holds only the allocation estimate; after it,
 * NumRows is the number of rows actually written.
 */
using System;
using System.Collections;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Generates row sets from Stress report for the summary grid.
	/// </summary>
	internal class SummaryData
	{
		enum MEASUREMENT_MODE
		{
			AUTO,
			MANUAL,
			MIXED
		}

		#region private members
		private StressReport					m_StressReport;
		private StressProfile					m_StressProfile;
		private PhaseStageInfo					m_psi;
		private bool							m_bUsingMetric;

		/// <summary>
		/// Sorted in the constructor, so the three ST columns follow ascending lead value rather
		/// than severity; SummaryGrid sorts its header labels the same way so values and labels
		/// line up.
		/// </summary>
		private STD_12_LEADS[]					m_WorstSTLevelLeads = new STD_12_LEADS[3];

		private int								m_nELParams;
		public SummaryRowData[]					RowData;

		private int								m_nNumRows;
		private int								m_iAbPreExeStartIndex;	// Start index of ABs in finished test review list
		/// <summary>
		/// Like m_iAbPreExeStartIndex, these stay 0 when the report has no beat of that phase.
		/// </summary>
		private int								m_iAbExeStartIndex;
		private int								m_iAbRecStartIndex;

		#endregion


		public SummaryData(StressReport sr, StressProfile sp, bool bUsingMetric)
		{
			m_StressReport		= sr;
			m_StressProfile		= sp;
			m_psi				= sr.PhaseAndStageInfo;
			m_bUsingMetric		= bUsingMetric;

			// Get AB start index for each phase
			if (sr != null && sr.AvgBeats.Count > 0)
			{
				// AB list is available
				for (int i = sr.AvgBeats.Count - 1; i>= 0; i--)
				{
					// Scanning from the end leaves each index at the lowest position holding a
					// beat of its phase; GetMaxHrBpDpStLevels scans forward from there and stops
					// at the first beat of another phase.
					AvgBeat ab = (AvgBeat)sr.AvgBeats[i];
					PhaseType iPhase = ab.PhaseAndStage.Phase;
					switch(iPhase)
					{
						case PhaseType.Recovery:
							m_iAbRecStartIndex = i;
							break;
						case PhaseType.Exercise:
							m_iAbExeStartIndex = i;
							break;
						case PhaseType.PreExercise:
							m_iAbPreExeStartIndex = i;
							break;
					}
				}
			}

			m_WorstSTLevelLeads[0] = m_StressReport.TestSummary.MaxSTLead;
			m_WorstSTLevelLeads[1] = m_StressReport.TestSummary.SecondMaxSTLead;
			m_WorstSTLevelLeads[2] = m_StressReport.TestSummary.ThirdMaxSTLead;

			// Sorts by the enum's underlying value, ascending.
			Array.Sort(m_WorstSTLevelLeads);

			// Sizes RowData for one row per whole minute of exercise and recovery plus one per
			// stage for partial minutes. With integer division, 2 pre-exercise stages, 540 s
			// exercise, 360 s recovery, 3 exercise and 2 recovery stages gives 2 + 15 + 3 + 2 + 2
			// = 24.
			m_nNumRows	= m_psi.PreExerStages.Count + (m_psi.ExercisePhaseDuration + m_psi.RecoveryDuration)/60 + m_psi.ExerciseStages.Count + m_psi.RecoveryStages.Count + 2;    //current + initial + Preex + exercise + recovery
			// The count matches the grid's load columns: dose only, watts and METS, or speed,
			// grade and METS.
			switch (m_StressReport.TestData.TestType)
			{
				case TestType.Pharmacological:
					m_nELParams = 1;
					break;

				case TestType.Ergometer:
					m_nELParams = 2;
					break;

				case TestType.Treadmill:
				default:
					m_nELParams = 3;
					break;
			}
			
			RowData	= new SummaryRowData[NumRows];
		}

		public int NumRows
		{
			get
			{
				return m_nNumRows;
			}
		}

		public int NumELParams
		{
			get
			{
				return m_nELParams;
			}
		}

		/// <summary>
		/// Splits one stage of nInterval seconds into rows of 60 seconds, with a shorter final row.
		/// phaseSec carries the phase clock across calls, and iCurIndex advances once per row. For
		/// example, with nInterval 150 and phaseSec 0, this produces rows ending at stage times
		/// 01:00, 02:00 and 02:30, and leaves phaseSec at 150.
		/// </summary>
		private void GenStageRows(PhaseType pt, string strStageName, short iStartTime, short nInterval, ref short phaseSec, ref int iCurIndex)
		{
			short iSec = 0;
			short tempPhaseSecs = iStartTime;
			bool bManualMode = false;

			while(iSec < nInterval)
			{
				// The phase second where this row starts; after the step below, phaseSec is where
				// it ends, and these two bound the row's search window.
				tempPhaseSecs = phaseSec;
				bManualMode = false;
				if (iSec + 60 > nInterval)
				{
					phaseSec += (short)(nInterval - iSec);
					iSec = nInterval;
				}
				else
				{
					iSec += (short)60;
					phaseSec += (short)60;
				}
				RowData[iCurIndex].Phase = pt;
				RowData[iCurIndex].PhaseTime = this.GetTime(phaseSec);
				RowData[iCurIndex].Stage = strStageName;
				RowData[iCurIndex].StageTime = this.GetTime(iSec);
				short maxTimeInSec = phaseSec;
				GetMaxHrBpDpStLevels(RowData[iCurIndex].Phase, tempPhaseSecs, maxTimeInSec, 
										ref RowData[iCurIndex].MaxHR,
										ref RowData[iCurIndex].MaxBP,
										ref RowData[iCurIndex].MaxDpOver100,
										ref RowData[iCurIndex].WorstSTLevel,
										ref RowData[iCurIndex].SecondWorstSTLevel,
										ref RowData[iCurIndex].ThirdWorstSTLevel);
				GetTrendParams(RowData[iCurIndex].Phase, phaseSec, ref RowData[iCurIndex].ELParam1,  
										ref RowData[iCurIndex].ELParam2,
										ref RowData[iCurIndex].ELParam3,
										ref bManualMode);
				// Marks the stage name when the device trend reports manual mode at the end of
				// this row. Because of the suffix, the grid treats the marked name as a different
				// stage.
				if (bManualMode && m_StressReport.TestData.TestType != TestType.Pharmacological)
				{
					RowData[iCurIndex].Stage += "(M)";
				}
				RowData[iCurIndex].MaxVeOverMin = GetMaxVeOverMin(RowData[iCurIndex].Phase, tempPhaseSecs, maxTimeInSec);
				// Replaces the HR taken from averaged beats with the highest value of the HR trend
				// over the row.
				RowData[iCurIndex].MaxHR = GetMaxHROverMin(RowData[iCurIndex].Phase, tempPhaseSecs, maxTimeInSec);
				iCurIndex++;
			}				
		}

		/// <summary>
		/// Fills RowData in phase order. Exercise rows count phase time across all exercise stages,
		/// and recovery rows restart at zero. A final recovery block, with an empty stage name,
		/// covers recovery time not spanned by the listed recovery stages.
		/// </summary>
		public void GenRowData()
		{		
			int iCurIndex = 0;
			for(int i = 0; i < m_psi.PreExerStages.Count; i++)
			{
				StageInfo si = (StageInfo)m_psi.PreExerStages[i];
				// Pre-exercise rows are indexed by i, one per stage. Load parameters and VE stay
				// 0, so the grid leaves those cells blank.
				RowData[i].Phase	= PhaseType.PreExercise;
				RowData[i].PhaseTime = GetTime(si.StopTime);
				RowData[i].Stage	= si.StageName;
				RowData[i].StageTime = GetTime(si.StopTime - si.StartTime);
				RowData[i].ELParam1 = 0;
				RowData[i].ELParam2 = 0;
				RowData[i].ELParam3 = 0;
				GetMaxHrBpDpStLevels(RowData[i].Phase, si.StartTime, si.StopTime, 
										ref RowData[i].MaxHR, 
										ref RowData[i].MaxBP, 
										ref RowData[i].MaxDpOver100, 
										ref RowData[i].WorstSTLevel,
										ref RowData[i].SecondWorstSTLevel,
										ref RowData[i].ThirdWorstSTLevel);
				RowData[i].MaxVeOverMin = 0;
			}
			iCurIndex = m_psi.PreExerStages.Count;
			short phaseSecs	= 0;
			short iWork1	= 0;

			for(int i = 0; i < m_psi.ExerciseStages.Count; i++)
			{
				StageInfo si = (StageInfo)m_psi.ExerciseStages[i];
				iWork1 = (short)(si.StopTime - si.StartTime);

				GenStageRows(PhaseType.Exercise, si.StageName, si.StartTime, iWork1, ref phaseSecs, ref iCurIndex);
				
			}
			// Recovery phase time restarts at 0, which is why the trend lookups add
			// ExercisePhaseDuration for recovery rows.
			phaseSecs = 0;

			short iStartTime = m_psi.RecoveryStartSeconds;
			short iWork2, iWork3;
			for(int i = 0; i < m_psi.RecoveryStages.Count; i++)
			{
				StageInfo si = (StageInfo)m_psi.RecoveryStages[i];
				iWork1 = (short)(si.StopTime - si.StartTime);

				GenStageRows(PhaseType.Recovery, si.StageName, si.StartTime, iWork1, ref phaseSecs, ref iCurIndex);
				iStartTime += iWork1;
			}
			iWork2 = (short)(m_psi.RecoveryStartSeconds + m_psi.RecoveryDuration);
			// Recovery time still uncovered. For example, a start of 600, a duration of 360 and
			// listed stages totalling 120 s give 960 - 720 = 240, which becomes four extra rows.
			// If the value is zero or negative, GenStageRows writes nothing.
			iWork3 = (short)(iWork2 - iStartTime);
		
			GenStageRows(PhaseType.Recovery, string.Empty, iStartTime, iWork3, ref phaseSecs, ref iCurIndex);
			// From here on, NumRows is the number of rows actually written.
			m_nNumRows		= iCurIndex;
		}

		/// <summary>
		/// Formats seconds as mm:ss, or as hh:mm:ss from 60 minutes on, each part padded to two
		/// digits: 125 gives "02:05" and 3725 gives "01:02:05".
		/// </summary>
		public string GetTime(int nTotalSecs)
		{
			int nMin = nTotalSecs / 60;
			int nSec = nTotalSecs % 60;
			string sHour, sMin, sSec;
			if (nMin >= 60)
			{
				int nHour		= nMin / 60;
				nMin %= 60;
				sHour = String.Format("{0:#00}", nHour);
				sMin = String.Format("{0:#00}", nMin);
				sSec = String.Format("{0:#00}", nSec);
				return sHour + ":" + sMin + ":" + sSec;
			}
			sMin = String.Format("{0:#00}", nMin);
			sSec = String.Format("{0:#00}", nSec);
			return sMin + ":" + sSec;

		}

		private void GetMaxHrBpDpStLevels(PhaseType pt, short startTime, short stopTime,
											ref short maxHR, ref string maxBp, ref short maxDp, ref double WorstStLevel1,
											ref double WorstStLevel2, ref double WorstStLevel3)
		{
			maxHR = 0;
			maxBp = null;
			maxDp = 0;

			bool bPreEx		= true;
			// float.MaxValue marks "no beat in range"; the grid leaves a cell blank when it sees
			// this value. A lower (more negative) level counts as worse and replaces the stored
			// one.
			WorstStLevel1	= WorstStLevel2	= WorstStLevel3 = float.MaxValue;

			int iStartIndex = 0;
			if (pt == PhaseType.PreExercise)
			{
				iStartIndex = m_iAbPreExeStartIndex;
			}
			else if (pt == PhaseType.Exercise)
			{
				iStartIndex = m_iAbExeStartIndex;
			}
			else if (pt == PhaseType.Recovery)
			{
				iStartIndex = m_iAbRecStartIndex;
			}

			// For pre-exercise rows bPreEx is false, so maxHR becomes the HR of the last matching
			// beat; for other phases it is the running maximum.
			if (pt == PhaseType.PreExercise)
			{
				bPreEx = false;
			}
			ArrayList abList = m_StressReport.AvgBeats;
			for(int i = iStartIndex; i < abList.Count; i++)
			{
				AvgBeat ab = (AvgBeat)abList[i];
				PhaseStageData psd = ab.PhaseAndStage;
				// Beats of one phase are read as a contiguous run starting at the stored index.
				if (psd.Phase != pt)
					break;

				// Beats are matched inclusively at both ends of the window.
				if (psd.PhaseTime >= startTime && psd.PhaseTime <= stopTime)
				{
					if (!bPreEx)
					{
						maxHR = ab.StMeas.HR;
					}
					else if(maxHR < ab.StMeas.HR)
					{
						maxHR = ab.StMeas.HR;
					}

					double stLevel1 = ab.StMeas.GetStLevel((int)m_WorstSTLevelLeads[0], 
															m_StressProfile.StSettings.LevelInMM,
															m_StressProfile.StSettings.StMeasPoint,
															m_StressProfile.MiscSettings.Standard12Lead);
					if (WorstStLevel1 > stLevel1)
					{
						WorstStLevel1 = stLevel1;
					}

					double stLevel2 = ab.StMeas.GetStLevel((int)m_WorstSTLevelLeads[1], 
															m_StressProfile.StSettings.LevelInMM,
															m_StressProfile.StSettings.StMeasPoint,
															m_StressProfile.MiscSettings.Standard12Lead);
					if (WorstStLevel2 > stLevel2)
					{
						WorstStLevel2 = stLevel2;
					}

					double stLevel3 = ab.StMeas.GetStLevel((int)m_WorstSTLevelLeads[2], 
															m_StressProfile.StSettings.LevelInMM,
															m_StressProfile.StSettings.StMeasPoint,
															m_StressProfile.MiscSettings.Standard12Lead);
					if (WorstStLevel3 > stLevel3)
					{
						WorstStLevel3 = stLevel3;
					}
				}
				// Stops once beats pass the window, relying on beats within a phase being in time
				// order.
				if (psd.PhaseTime > stopTime)
					break;
			}
			short maxBpSys			= 0;
			ArrayList bpSampleList	= m_StressReport.BpSamples;
			for(int i=0; i < bpSampleList.Count; i++)
			{
				BpSample bs = (BpSample)bpSampleList[i];
				PhaseStageData psd = bs.PhaseAndStage;
				if (psd.Phase == pt)
				{
					// BP samples use a half-open window, so a sample exactly at stopTime goes to
					// the next row.
					if (psd.PhaseTime >= startTime && psd.PhaseTime < stopTime)
					{
						if (bs.Systolic > maxBpSys)
						{
							// The reported BP is the systolic/diastolic pair of the sample with
							// the highest systolic. DP is maximised separately and can come from
							// another sample. maxBp stays null when the window has no sample.
							maxBpSys = bs.Systolic;
							maxBp = String.Format("{0}/{1}", bs.Systolic, bs.Diastolic);
						}
						if (bs.DP > maxDp)
						{
							maxDp = bs.DP;
						}
					}
					// This early exit applies only to samples of the same phase; samples of other
					// phases are skipped and scanning continues.
					if (psd.PhaseTime > stopTime)
						break;
				}			
			}
		}

		/// <summary>
		/// Reads the load parameters at the trend index phaseTime - 1, offset by the exercise
		/// duration for recovery. Pre-exercise and out-of-range indices leave all three at 0 and
		/// bManual false. The third parameter is never read for recovery rows.
		/// </summary>
		private void GetTrendParams(PhaseType pt, short phaseTime, 
											ref double param1, ref double param2, ref double param3, ref bool bManual)
		{
			param1 = param2 = param3 = 0;
			bManual=false;
			int iMinute;
			if (pt == PhaseType.Exercise || pt == PhaseType.Recovery)
			{
				iMinute = phaseTime - 1;
				if (pt == PhaseType.Recovery)
				{
					iMinute += m_psi.ExercisePhaseDuration;
				}
				if (iMinute < 0 || iMinute >= m_StressReport.DeviceTrend.TrendLength)
				{
					return;
				}
				param1 = m_StressReport.DeviceTrend.GetParamValue(0, iMinute, m_bUsingMetric);
				bManual = m_StressReport.DeviceTrend.IsManualMode(iMinute);
				if (NumELParams >= 2)
				{
					param2 = m_StressReport.DeviceTrend.GetParamValue(1, iMinute, m_bUsingMetric);

					if (pt != PhaseType.Recovery && NumELParams == 3)
					{
						param3 = m_StressReport.DeviceTrend.GetParamValue(2, iMinute, m_bUsingMetric);
					}
				}
			}
		}

		/// <summary>
		/// Returns the highest HrTrend value over [startTime, stopTime - 1], shifted by
		/// ExercisePhaseDuration for recovery. For example, a recovery row from 0 to 60 with 540 s
		/// of exercise scans indices 540 to 599. If either end falls outside the trend, it returns
		/// 0, which the grid shows as blank.
		/// </summary>
		private short GetMaxHROverMin(PhaseType pt, short startTime, short stopTime)
		{
			short maxHR = 0;

			if (pt == PhaseType.Exercise || pt == PhaseType.Recovery)
			{
				int start = startTime;
				int end = stopTime - 1;

				if (pt == PhaseType.Recovery)
				{
					start += m_psi.ExercisePhaseDuration;
					end += m_psi.ExercisePhaseDuration;
				}

				if (start < 0 || start >= m_StressReport.HrTrend.Length ||
					end < 0 || end >= m_StressReport.HrTrend.Length)
				{
					return 0;
				}

				for (int i = start; i <= end; i++)
				{
					if (maxHR < m_StressReport.HrTrend[i])
					{
						maxHR = m_StressReport.HrTrend[i];
					}
				}
			}
			return maxHR;
		}

		/// <summary>
		/// Same windowing and range rule as GetMaxHROverMin, applied to VeCountTrend.
		/// </summary>
		private short GetMaxVeOverMin(PhaseType pt, short startTime, short stopTime)
		{
			short maxVeOverMin = 0;

			if (pt == PhaseType.Exercise || pt == PhaseType.Recovery)
			{
				int start = startTime;
				int end = stopTime - 1;

				if (pt == PhaseType.Recovery)
				{
					start += m_psi.ExercisePhaseDuration;
					end += m_psi.ExercisePhaseDuration;
				}

				if (start < 0 || start >= m_StressReport.VeCountTrend.Length ||
					end < 0 || end >= m_StressReport.VeCountTrend.Length)
				{
					return 0;
				}

				for (int i = start; i <= end; i++)
				{
					if (maxVeOverMin < m_StressReport.VeCountTrend[i])
					{
						maxVeOverMin = m_StressReport.VeCountTrend[i];
					}
				}
			}
			return maxVeOverMin;
		}
	}
}
