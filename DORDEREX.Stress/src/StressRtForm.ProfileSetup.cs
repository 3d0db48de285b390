/*
 * Configures the real-time stress form from the currently selected stress profile. SetupForProfile
 * sets the lead group, freeze view, top bar, exercise device display, BP/ST/HR charts, ST lead
 * list, average-beat tiles and their handlers, target heart rate and METS, treadmill and auto-BP
 * threads, and the save button label. SetAveragBeatControls fills m_AvgDisplays, and the handler
 * loop that follows reads it, so that order must hold. CheckTargetMetsRequirement reads
 * m_CurProtocol, so it is assigned before the targets are calculated. ChangeAverageBeatDisplays
 * remaps the twelve tiles for the standard 12-lead groups. Dispose stops the timer, releases fonts
 * and controls, and unhooks the freeze control events.
 */
using System;
using System.Threading;
using System.Resources;
using System.Windows.Forms;
using System.Media;
using C1.Win.C1Chart;

namespace DORDEREX.Stress
{
	internal partial class StressRtForm : System.Windows.Forms.Form
	{
		//==========Methods========================================================

		private void SetupForProfile()
		{
			// The profile is looked up by the CurrentProfile index and cast, so an entry of
			// another type throws InvalidCastException here.
			m_CurrentProfile = (StressProfile)m_StressConfig.StressProfiles[m_StressConfig.CurrentProfile];
			m_MuscleFilter = m_CurrentProfile.MuscleFilter;
			
			//setup the leadgroup cb
			LeadData.LoadLgComboBox(LeadGroupCb, m_CurrentProfile.MiscSettings.Standard12Lead);

			// A ComboBox raises SelectedIndexChanged only when the index actually changes, so when
			// it already matches, the else branch gives the group to RtEcgCtrl directly.
			if (LeadGroupCb.SelectedIndex != m_CurrentProfile.MiscSettings.RtLeadGroup)
			{
				LeadGroupCb.SelectedIndex = m_CurrentProfile.MiscSettings.RtLeadGroup;
			}
			else
			{
				RtEcgCtrl.RtLeadGroup = m_CurrentProfile.MiscSettings.RtLeadGroup;
			}

			RtEcgCtrl.Standard12Lead = m_CurrentProfile.MiscSettings.Standard12Lead;

			// Only the chest and limb groups change the freeze control; any other group leaves its
			// current view as it is.
			if (m_CurrentProfile.MiscSettings.Standard12Lead)
			{
				if (m_CurrentProfile.MiscSettings.RtLeadGroup == (int)STD_RT_LEADS.STD_CHEST_LEADS)
				{
					m_FreezeCtrl.ShowChestLeads();
				}
				else if (m_CurrentProfile.MiscSettings.RtLeadGroup == (int)STD_RT_LEADS.STD_LIMB_LEADS)
				{
					m_FreezeCtrl.ShowLimbLeads();
				}
			}
			else //simple leads
			{
				if (m_CurrentProfile.MiscSettings.RtLeadGroup == (int)STD_RT_LEADS.STD_CHEST_LEADS)
				{
					m_FreezeCtrl.ShowChestLeads();
				}
				else if (m_CurrentProfile.MiscSettings.RtLeadGroup == (int)STD_RT_LEADS.STD_LIMB_LEADS)
				{
					m_FreezeCtrl.ShowLimbLeads();
				}
			}

			//get the dose units
			string strDoseUnits = "";
			// Dose units exist only for pharmacological protocols; for other test types the top
			// bar is given an empty string.
			if (m_CurrentProfile.TestType == TestType.Pharmacological)
			{
				PharmProtocolSettings pharmProtocol = 
					(PharmProtocolSettings)m_StressConfig.Protocols[m_CurrentProfile.ExercisePhase.strProtocolName] ;
			
				strDoseUnits = pharmProtocol.DoseUnits;
			}

			Protocol.Text = m_CurrentProfile.ExercisePhase.strProtocolName;

			//setup the top bar
			TopBar.SetupDisplay(m_CommonConfig.UsingMetric,m_CurrentProfile.TestType, strDoseUnits);

			//setup the exercise dev control
			ExerDevControl.SetupDisplay(m_CurrentProfile.TestType);

			//setup the charts
			m_RtBpChart = new RtBpChart(BpChart);
			
			// The ST chart takes its level and slope scaling from the profile's ST settings when
			// it is built.
			m_RtStChart = new RtStChart(StChart,m_CurrentProfile.StSettings.LevelInMM,
				m_CurrentProfile.StSettings.SlopeInMvPerSec) ;

			m_RtHrChart = new RtHrChart(HrChart);

			// The ST lead list must be filled before the average-beat tiles are configured,
			// because both rely on m_StTrendLeadIdx.
			SetupStLeadComboBox() ;

			//setup the avg. beat controls
			SetAveragBeatControls() ;

			//hook the lead selection of the avg beat controls
			//so that we can link the lead cb with them


			for (int z = 0; z < m_AvgDisplays.Length; z++)
			{
				// m_AvgDisplays was just filled by SetAveragBeatControls, so every slot in it gets
				// the handler.
				m_AvgDisplays[z].LeadSelected += new EventHandler(OnAvgBeatLeadSelected);
			}

			this.ExpAvgBeatDisplay.LeadSelected += new EventHandler(OnExpAvgBeatLeadSelected);

			// CheckTargetMetsRequirement reads this field, so it must be set before the target
			// METS are calculated.
			m_CurProtocol = (ProtocolSettings)m_StressConfig.Protocols[m_CurrentProfile.ExercisePhase.strProtocolName];

			//calculate the target heart rate and target mets
			HrMetsSettings hrMetsSettings = m_CurrentProfile.HrMetsSettings;
			
			//put them in the top bar
			TopBar.TargetHrPercent = hrMetsSettings.TargetHrPercent;

			// DateTime.MinValue marks an unknown birth date; in that case only the target percent
			// reaches the top bar, and no heart rate or METS target is computed.
			if (m_PatientData.DateOfBirth != DateTime.MinValue)
			{
				int age = m_PatientData.AgeInYears(DateTime.Now);

				m_TargetHeartRate = hrMetsSettings.CalculateTargetHR(age);
				TopBar.TargetHeartRate = m_TargetHeartRate;
				TopBar.TargetHrPercent = hrMetsSettings.TargetHrPercent;

				// For ramp treadmill protocols, target METS are derived only from a nonzero
				// questionnaire value and then checked against the ramp settings; other protocols
				// use the equation based on physical activity.
				if (m_CurProtocol.ProtocolType == ProtocolType.RampTreadmillProtocol)
				{
					if (m_PatientData.MetsByQuestionnaire != 0)
					{
						m_TargetMets = hrMetsSettings.CalcTargetMetsFromQuestMets(age, m_PatientData.MetsByQuestionnaire);
						TopBar.TargetMETS = m_TargetMets;
						CheckTargetMetsRequirement(m_TargetMets);
					}
				}
				else
				{
					m_TargetMets = hrMetsSettings.CalcTargetMetsFromEqn(age, m_PatientData.PhysicalActivity);
					TopBar.TargetMETS = m_TargetMets;
				}
			}

			//kill the current thread
			if (m_TreadmillThd != null)
			{
				// The previous treadmill thread is ended and released, with a 600 ms pause before
				// a replacement can be created.
				m_TreadmillThd.EndThread(0);
				m_TreadmillThd = null;
				Thread.Sleep(600);
			}

			switch(m_CurrentProfile.TestType)
			{
				case TestType.Treadmill:
					// Demo mode creates a thread with TreadmillType.None on port 0 instead of the
					// configured hardware.
					if (m_IsDemoMode)
					{
						m_TreadmillThd = TreadmillThd.CreateTreadmillThd(TreadmillType.None, 0);	
					}
					else
					{
						m_TreadmillThd = TreadmillThd.CreateTreadmillThd(m_StressConfig.HardwareSettings.TreadmillType,m_StressConfig.HardwareSettings.TreadmillPort);	
					}
					break;
				// Pharmacological tests get no treadmill thread, and neither does any test type
				// not listed here.
				case TestType.Pharmacological:
					break;
			}

			// An auto-BP thread is created only for the Tango type, on the configured port.
			if(m_StressConfig.HardwareSettings.AutoBpType == AutoBpType.Tango)
			{
				m_AutoBpThd = new TangoThd(m_StressConfig.HardwareSettings.AutoBpPort);
			}

			if (m_CurrentProfile.SummaryReport == true)
			{
				// A summary report clears the full-disclosure file path.
				m_strFullDisclosureFile = null;
			}
            
			if ( m_CurrentProfile.ReportSettings.SaveAndPrintEcg == true )
			{
				// The button label comes from a resource string chosen by whether the ECG is also
				// printed.
				SaveEcg.Text = GenFunc.LoadString("SaveAndPrintECG");
			}
			else
			{
				SaveEcg.Text = GenFunc.LoadString("SaveECG");
			}
		}

		/// <summary>
		/// Warns, without blocking the setup, when the ramp speed cannot reach the target METS even
		/// at MAX_GRADE. Math.Round rounds to the nearest whole value, with halves going to the
		/// even number.
		/// </summary>
		private void CheckTargetMetsRequirement(int TargetMets)
		{
			//Only do this for the ramp protocol
			if(m_CurProtocol.GetType() == typeof(RampSettings))
			{
				//We can only do the check for standard speeds
				RampSettings ramper = (RampSettings)m_CurProtocol;

				double MaxMets = GenFunc.MetsFromSpeedGrade(ramper.SpeedInMph, MAX_GRADE);

				//round up to next highest whole mets value
				MaxMets = Math.Round(MaxMets);

				// An equal maximum passes; only a rounded maximum below the target triggers the
				// warning.
				if(MaxMets < TargetMets)
				{
					//What minimum speed do we need?
					double MinSpeed;
					//We are using kilometers per hour
					if(ramper.SpeedInMph < 3.7)
					{
						// The 3.7 threshold on SpeedInMph chooses the divisor. For a target of 10:
						// (35 - 3.5) / 14.7 = 2.142…, which rounds to 2.1.
						MinSpeed = (3.5 * TargetMets - 3.5) / 14.7;
					}
					else //We are using miles per hour
					{
						// For a target of 10: (35 - 3.5) / 11.39 = 2.765…, which rounds to 2.8.
						MinSpeed = (3.5 * TargetMets - 3.5) / 11.39;
					}
				
					//round off to the nearest tenth
					MinSpeed = Math.Round(MinSpeed, 1);

					string Message;
					// In metric mode the computed speed is passed through MphToKph before it is
					// shown.
					if(m_CommonConfig.UsingMetric)
					{
						Message = string.Format("Warning: The target METS value of {0} cannot be " +
							"achieved with the current Ramp protocol settings. A minimum speed value " +
							"{1} kph is required.", TargetMets, GenFunc.MphToKph(MinSpeed));
					}
					else
					{
						Message = string.Format("Warning: The target METS value of {0} cannot be " +
							"achieved with the current Ramp protocol settings. A minimum speed value " +
							"{1} mph is required.", TargetMets, MinSpeed);
					}
					// The modal box blocks until it is dismissed; setup then continues with the
					// same target.
					MessageBox.Show(Message);
				}
			}
		}
		
		/// <summary>
		/// Rebuilds the ST lead list with twelve labels. The non-standard list differs only in
		/// showing -aVR in slot 3. m_StTrendLeadIdx must be between 0 and 11, or setting
		/// SelectedIndex throws ArgumentOutOfRangeException.
		/// </summary>
		private void SetupStLeadComboBox()
		{
			StLeadCombo.Items.Clear() ;

			//setup leads
			string [] matrixleads = {  "I"  ,   "II"  ,   "III"  ,
										   "aVR",   "aVL" ,   "aVF"  ,
												   "V1" ,   "V2" ,   "V3" , 
												   "V4" ,   "V5" ,   "V6" 
									      
									 };

			string [] lstavftmatrixleads = { "I"  ,   "II"  ,   "III"  ,
											 "-aVR" ,   "aVL" ,   "aVF"  ,
													   "V1" ,   "V2" ,   "V3" , 
													   "V4" ,   "V5" ,   "V6" 
						      
									 };

			//if standard 12 lead setup the leads
			string [] items;
			if  (m_CurrentProfile.MiscSettings.Standard12Lead ) 
			{
				items =matrixleads ;
			}
			else
			{
				items =lstavftmatrixleads ;
			}

			for (int i =0 ; i < items.Length ; i ++ )
			{
				StLeadCombo.Items.Add(items[i]) ;
			}
			
			StLeadCombo.SelectedIndex = m_StTrendLeadIdx;
		}

		/// <summary>
		/// Only the standard 12-lead layout is remapped. AvgBeat1–6 form the first tab and
		/// AvgBeat7–12 the second, as the tab titles show. For example, the I,II,aVF,V2,V4,V6 group
		/// puts exactly those leads on AvgBeat1–6.
		/// </summary>
		private void ChangeAverageBeatDisplays()
		{
			//rearranging the avg. beat display for the I-VF matrix
			if (!m_CurrentProfile.MiscSettings.Standard12Lead)
			{
				return;
			}

			STD_RT_LEADS curRtLeadGroup = (STD_RT_LEADS)RtEcgCtrl.RtLeadGroup;
			if ((curRtLeadGroup == STD_RT_LEADS.STD_LIMB_LEADS) ||
				(curRtLeadGroup == STD_RT_LEADS.STD_CHEST_LEADS))
			{
				AvgBeat1.LeadIndex = LeadData.LEAD_V1_IDX;
				AvgBeat2.LeadIndex = LeadData.LEAD_V2_IDX;
				AvgBeat3.LeadIndex = LeadData.LEAD_V3_IDX;
				AvgBeat4.LeadIndex = LeadData.LEAD_V4_IDX;
				AvgBeat5.LeadIndex = LeadData.LEAD_V5_IDX;
				AvgBeat6.LeadIndex = LeadData.LEAD_V6_IDX;
				AvgBeat7.LeadIndex = LeadData.LEAD_1_IDX;
				AvgBeat8.LeadIndex = LeadData.LEAD_2_IDX;
				AvgBeat9.LeadIndex = LeadData.LEAD_3_IDX;
				AvgBeat10.LeadIndex = LeadData.LEAD_AVR_IDX;
				AvgBeat11.LeadIndex = LeadData.LEAD_AVL_IDX;
				AvgBeat12.LeadIndex = LeadData.LEAD_AVF_IDX;

				AvgBeatTabCtrl.TabPages[0].Text = "Chest Leads";
				AvgBeatTabCtrl.TabPages[1].Text = "Limb Leads";
			}
			else if (curRtLeadGroup == STD_RT_LEADS.STD_I_II_aVF_V2_V4_V6)
			{
				AvgBeat1.LeadIndex = LeadData.LEAD_1_IDX;
				AvgBeat2.LeadIndex = LeadData.LEAD_2_IDX;
				AvgBeat3.LeadIndex = LeadData.LEAD_AVF_IDX;
				AvgBeat4.LeadIndex = LeadData.LEAD_V2_IDX;
				AvgBeat5.LeadIndex = LeadData.LEAD_V4_IDX;
				AvgBeat6.LeadIndex = LeadData.LEAD_V6_IDX;
				AvgBeat7.LeadIndex = LeadData.LEAD_3_IDX;
				AvgBeat8.LeadIndex = LeadData.LEAD_AVR_IDX;
				AvgBeat9.LeadIndex = LeadData.LEAD_AVL_IDX;
				AvgBeat10.LeadIndex = LeadData.LEAD_V1_IDX;
				AvgBeat11.LeadIndex = LeadData.LEAD_V3_IDX;
				AvgBeat12.LeadIndex = LeadData.LEAD_V5_IDX;

				AvgBeatTabCtrl.TabPages[0].Text = "I,II,aVF,V2,V4,V6";
				AvgBeatTabCtrl.TabPages[1].Text = "III,aVR,aVL,V1,V3,V5";
			}
			else if (curRtLeadGroup == STD_RT_LEADS.STD_I_II_aVF_V4_V5_V6)
			{
				AvgBeat1.LeadIndex = LeadData.LEAD_1_IDX;
				AvgBeat2.LeadIndex = LeadData.LEAD_2_IDX;
				AvgBeat3.LeadIndex = LeadData.LEAD_AVF_IDX;
				AvgBeat4.LeadIndex = LeadData.LEAD_V4_IDX;
				AvgBeat5.LeadIndex = LeadData.LEAD_V5_IDX;
				AvgBeat6.LeadIndex = LeadData.LEAD_V6_IDX;
				AvgBeat7.LeadIndex = LeadData.LEAD_3_IDX;
				AvgBeat8.LeadIndex = LeadData.LEAD_AVR_IDX;
				AvgBeat9.LeadIndex = LeadData.LEAD_AVL_IDX;
				AvgBeat10.LeadIndex = LeadData.LEAD_V1_IDX;
				AvgBeat11.LeadIndex = LeadData.LEAD_V2_IDX;
				AvgBeat12.LeadIndex = LeadData.LEAD_V3_IDX;

				AvgBeatTabCtrl.TabPages[0].Text = "I,II,aVF,V4,V5,V6";
				AvgBeatTabCtrl.TabPages[1].Text = "III,aVR,aVL,V1,V2,V3";
			}

			// The lead status indicators are refreshed even when the group matches none of the
			// cases and nothing was remapped.
			UpdateLeadStatusIndicators();
		}

		
		/// <summary>
		/// AvgBeat0 follows the ST trend lead, AvgBeat1–6 always show V1–V6, and ExpAvgBeatDisplay
		/// is fixed to V5. m_AvgDisplays is kept in combo order (I, II, III, aVR, aVL, aVF, V1–V6),
		/// so slots 0–5 are limb leads and slots 6–11 are chest leads.
		/// </summary>
		private void SetAveragBeatControls()
		{	
			bool s12lead = m_CurrentProfile.MiscSettings.Standard12Lead ;
			StSettings stsettings = m_CurrentProfile.StSettings ;

			AvgBeat0.SetConfigParams(s12lead, m_StTrendLeadIdx, stsettings) ;
			AvgBeat1.SetConfigParams(s12lead, LeadData.LEAD_V1_IDX, stsettings);
			AvgBeat2.SetConfigParams(s12lead, LeadData.LEAD_V2_IDX, stsettings);
			AvgBeat3.SetConfigParams(s12lead, LeadData.LEAD_V3_IDX, stsettings);
			AvgBeat4.SetConfigParams(s12lead, LeadData.LEAD_V4_IDX, stsettings);
			AvgBeat5.SetConfigParams(s12lead, LeadData.LEAD_V5_IDX, stsettings);
			AvgBeat6.SetConfigParams(s12lead, LeadData.LEAD_V6_IDX, stsettings);

			if(s12lead== true)
			{
				AvgBeat7.SetConfigParams(s12lead,LeadData.LEAD_1_IDX , stsettings);
				AvgBeat8.SetConfigParams(s12lead, LeadData.LEAD_2_IDX, stsettings);
				AvgBeat9.SetConfigParams(s12lead, LeadData.LEAD_3_IDX, stsettings);
				AvgBeat10.SetConfigParams(s12lead, LeadData.LEAD_AVR_IDX, stsettings);
				AvgBeat11.SetConfigParams(s12lead, LeadData.LEAD_AVL_IDX, stsettings);
				AvgBeat12.SetConfigParams(s12lead, LeadData.LEAD_AVF_IDX, stsettings);

				m_AvgDisplays[0] = AvgBeat7 ;
				m_AvgDisplays[1] = AvgBeat8 ;
				m_AvgDisplays[2] = AvgBeat9 ;
				m_AvgDisplays[3] = AvgBeat10;
				m_AvgDisplays[4] = AvgBeat11 ;
				m_AvgDisplays[5] = AvgBeat12 ;


			}
			else
			{
				//lst-avft
				//set in order of the combo , but the pic box order is different so have to 
				//handle that when displaying
				//order being I II III aVR aVL aVf V1 V2 V3 V4 V5 V6
				AvgBeat7.SetConfigParams(s12lead,LeadData.LEAD_AVL_IDX , stsettings);
				AvgBeat8.SetConfigParams(s12lead, LeadData.LEAD_1_IDX, stsettings);
				AvgBeat9.SetConfigParams(s12lead, LeadData.LEAD_AVR_IDX, stsettings);
				AvgBeat10.SetConfigParams(s12lead, LeadData.LEAD_2_IDX, stsettings);
				AvgBeat11.SetConfigParams(s12lead, LeadData.LEAD_AVF_IDX, stsettings);
				AvgBeat12.SetConfigParams(s12lead, LeadData.LEAD_3_IDX, stsettings);

				
				// Because the tiles are configured in a different order here, the slots are mapped
				// back to combo order: slot 0 is AvgBeat8 (I), slot 1 is AvgBeat10 (II), slot 2 is
				// AvgBeat12 (III), slot 3 is AvgBeat9 (aVR), slot 4 is AvgBeat7 (aVL), and slot 5
				// is AvgBeat11 (aVF).
				m_AvgDisplays[0] = AvgBeat8 ;
				m_AvgDisplays[1] = AvgBeat10 ;
				m_AvgDisplays[2] = AvgBeat12 ;
				m_AvgDisplays[3] = AvgBeat9;
				m_AvgDisplays[4] = AvgBeat7 ;
				m_AvgDisplays[5] = AvgBeat11 ;
				
			}

			m_AvgDisplays[6] = AvgBeat1 ;
			m_AvgDisplays[7] = AvgBeat2 ;
			m_AvgDisplays[8] = AvgBeat3 ;
			m_AvgDisplays[9] = AvgBeat4;
			m_AvgDisplays[10] = AvgBeat5 ;
			m_AvgDisplays[11] = AvgBeat6 ;

			ExpAvgBeatDisplay.SetConfigParams(s12lead, LeadData.LEAD_V5_IDX, stsettings);
		}

		#region Dispose
		/// <summary>
		/// Managed cleanup happens only when disposing is true; otherwise only the base class
		/// cleans up.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				// The timer is stopped before any of the fonts or controls are released.
				TenSecondTimer.Stop();

				if(components != null)
				{
					components.Dispose();
				}

				//the fonts
				m_ButtonFont.Dispose();
				m_SmallButtonFont.Dispose();
				m_ChartFont.Dispose();

				//and our dev control
				ExerDevControl.Dispose();

				// Removing a new delegate instance works because removal matches the delegate by
				// target and method. The handlers are detached before the freeze control is
				// disposed.
				m_FreezeCtrl.HideEvent -= new EventHandler(FreezeCtrl_HideEvent);
				m_FreezeCtrl.SavePrintEvent -= new EventHandler(FreezeCtrl_SavePrintEvent);
				m_FreezeCtrl.Dispose();
			}
			base.Dispose( disposing );
		}
		#endregion 
	}
}
