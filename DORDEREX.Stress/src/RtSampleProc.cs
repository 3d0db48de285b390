using System;
using C1.Win.C1Chart;


namespace DORDEREX.Stress
{
	internal class RtSampleProc
	{

		const int NCH = 8;			//number of leads
		const int MS_PER_PT = 2;	//Sampling rate
		const int HISTLEN = 5000;	//5000 samples=10 seconds
		const int PP40_WID = 20;	//40ms @ 500Hz
		const int LEARN_INT = 10000;//10 seconds
		const int SLOPE_WID = 8;	//16ms @ 500Hz
		const int LOW_AMP = 500;
		const int PULSE_WIDTH = 100;
		const int PACEMAKER_SLEEP_SAMPLE_COUNT = 40; //sleep 80 ms after pacemaker pulse

		ushort	[]m_TempSample;
		int		m_LeadIndex;
		int		m_ByteNum;
		EcgSample m_EcgSample;

		EcgSample [] m_current;	// history buffers for each channel
		int [] m_fasvv;	// history buffers for each channel - to hold super vector history
		int m_curind;		// current cycling index for history buffers

		//processed ECGs
		int m_minl;		// system-wide vars
		int m_maxl;
		int m_thresh;	// calculated QRS adaptive threshold
			
		bool m_sleeping;	//sleep stuff
		int m_maxsl;
		int m_slthresh;

		int m_nlearn;		//learning stuff
		int [] m_pp40;//pp40 buffer for current point
		int[]m_thrpp40;
		int m_nqrs;
		int m_c1, m_c2, m_c3;
		int [] m_last_8RR;
		int m_rr_ind;
		int m_sleep_time;

		int m_cur_time;		//msecs since start

		int m_last_trig_time;

		bool m_pulse_high;
		int[] m_avg_pp40;

		QrsTrigLpf m_Lpf;

		bool m_PacemakerSleeping;
		int m_PacemakerSleepCount;

		RtUsbThd m_RtUsbThd;		// Communications Thread

		public RtSampleProc()
		{
			//Serial data recovery
			m_TempSample = new ushort[NCH+1];
			m_LeadIndex		= -1;
			m_ByteNum		= 0;
			m_EcgSample		= new EcgSample();			

			InitTrig();
			m_Lpf = new QrsTrigLpf();
		}//public RtSampleProc

		public RtSampleProc(RtUsbThd RtUsbThd)
		{
			//Serial data recovery
			m_TempSample = new ushort[NCH+1];
			m_LeadIndex		= -1;
			m_ByteNum		= 0;
			m_EcgSample		= new EcgSample();			

			InitTrig();
			m_Lpf = new QrsTrigLpf();
			m_RtUsbThd = RtUsbThd;
		}//public RtSampleProc

		protected void InitTrig()
		{
			m_current = new EcgSample[HISTLEN];
			m_fasvv = new int[HISTLEN];
			m_curind = 0;

			m_minl = int.MaxValue;
			m_maxl = int.MinValue;
			m_thresh = 0;

			m_sleeping = false;
			m_maxsl = int.MinValue;
			m_slthresh = 0;

			m_nlearn = 0;
			m_pp40 = new int[NCH];
			m_thrpp40 = new int[NCH];

			m_nqrs = 0;
			m_c1 = 5;
			m_c2 = 6;
			m_c3 = 7;
			m_last_8RR = new int[SLOPE_WID];
			m_rr_ind = 0;
			m_sleep_time = 300;

			m_cur_time = 0;

			m_last_trig_time = 0;
			m_pulse_high = false;

			m_avg_pp40 = new int[NCH];

			m_PacemakerSleeping = false;
			m_PacemakerSleepCount = 0;
		}//protected void InitTrig

		private void UpdateSleepTime()
		{
			int ind;
			int avg = 0;
			// Until 8 beats are seen the ring is not full, so a fixed 300 ms refractory time is
			// used.
			if(m_nqrs < 8)
			{
				m_sleep_time = 300;
				return;
			}//if(m_nqrs < 8)

			for(ind = 0; ind<m_last_8RR.Length; ind++) // in msec
			{avg = avg + m_last_8RR[ind];}
			avg = avg / m_last_8RR.Length;

			// The refractory time grows with the average RR interval. E.g. average 600 ms (100
			// bpm) gives 350 ms, and 300 ms (200 bpm) gives 200 ms.
			if(avg <= 300)		//200
			{m_sleep_time = 200;}
			else if(avg <= 333)	//222
			{m_sleep_time = 222;}
			else if(avg <= 375)	//266
			{m_sleep_time = 266;}
			else if(avg <= 400)	//280
			{m_sleep_time = 280;}
			else if(avg <= 461)	//300
			{m_sleep_time = 300;}
			else if(avg <= 667)	//350
			{m_sleep_time = 350;}
			else if(avg <= 857)	//400
			{m_sleep_time = 400;}
			else if(avg <= 1091)//500
			{m_sleep_time = 500;}
			else				//500
			{m_sleep_time = 500;}

		}//private void UpdateSleepTime()
	
		/*>>>>>>>>>>>>>>>>>>>>>>>>>>>>computes pp40 vec for one index
		pp40 is defined as the peak to peak value over (-20,+20)
		indices from the current qrs index
		
	Outputs global int array
	[n1] vm
	[n2] v1
	[n3] v2
	[n4] v3
	[n5] v4
	[n6] v5
	[n7] v6
	[n8] v7
	See definition of	<I>ECGChans.h</I>
	>>>>>>>>>>>>>>>>>>>>>>>>>>>>*/
		private void calc_pp40(
								int ci		//IN index for current time pt
								)
		{
			int i0, j, n;
			for (n=0; n<NCH; n++)
			{
				int minval = Int32.MaxValue;
				int maxval = Int32.MinValue;
				// The window covers the PP40_WID samples before ci, wrapping to the end of the
				// circular history when ci is near the start.
				if (ci>=PP40_WID)
					i0= ci-PP40_WID;
				else
					i0 = HISTLEN-(PP40_WID-ci);
			
				for (j=1; j<=PP40_WID; j++)
				{	
					//update min and max vals
					if (m_current[i0].GetStoredSampleFromIdx(n) > maxval)
						maxval = m_current[i0].GetStoredSampleFromIdx(n);
					if (m_current[i0].GetStoredSampleFromIdx(n) < minval)
						minval = m_current[i0].GetStoredSampleFromIdx(n);
						

					//increment current history index
					i0+=1;
					//wrap if over history length
					if (i0>=HISTLEN)
						i0=0; 

				}
				//inner n loop is over chs
				//pp is peek to peek of like channels. Set up output vector
				m_pp40[n] = maxval-minval; 
			} //end of n loop

		}//private void calc_pp40

		/*>>>>>>>>>>>>>>>>>>>>>>>>>>>>recognize events
		This procedure must be called with monotonically
		incrementing time points.
		>>>>>>>>>>>>>>>>>>>>>>>>>>>>*/
		private bool EdgeTrig(EcgSample ch)
		{
			int newpt;
			bool DoSetTrig=false;
			//increment and wrap current index of history
			m_current[m_curind] = ch;
			newpt = m_curind;
			m_curind++;
			if (m_curind >= HISTLEN)
				m_curind = 0; 

			//update time in milliseconds
			m_cur_time+=MS_PER_PT;

			// Detection starts only after the first LEARN_INT ms and only if learning found at
			// least one beat; until then every sample goes to DoLearning, which acts at each
			// multiple of LEARN_INT, when the history buffer holds the last 5000 samples.
			if ((m_cur_time > LEARN_INT) &&	//After initial time interval
				(m_nlearn>0))				//After reasonably learned
			{
				DoSetTrig = DoDetection(newpt);
			} //after starting stuff
			else
			{DoLearning();}

			return DoSetTrig;
		}//private bool EdgeTrig

		//Level Recognition
		internal bool qrs_trig(EcgSample ch)
		{
			bool DoSetTrig = EdgeTrig(ch);
			if(DoSetTrig)
			{m_pulse_high = true;}
			else if(m_pulse_high)
			{
				// In level mode the output stays high for PULSE_WIDTH ms after the last trigger,
				// so each beat gives a pulse of fixed length.
				if(m_cur_time - m_last_trig_time > PULSE_WIDTH)
				{
					DoSetTrig = false;
					m_pulse_high = false;
				}//if(m_cur_time - m_last_trig_time > PULSE_WIDTH)
				else
				{DoSetTrig = true;}
			}//else if(m_pulse_high)
			return DoSetTrig;
		}//private bool qrs_trig

		//Slow Edge Recognition
		internal bool qrs_edge_trig(EcgSample ch)
		{
			return EdgeTrig(ch);
		}//private bool qrs_edge_trig

		private bool DoDetection(int newpt)
		{
			int oldpt;
			int slope;
			bool retval = false;
			
			//determine where the last data point is
			if (newpt==0)
				oldpt = HISTLEN-1;
			else
				oldpt=newpt-1;

			//using channels 1,5,7
			slope = 
			Math.Abs((int)m_current[newpt].GetStoredSampleFromIdx(m_c1) - (int)m_current[oldpt].GetStoredSampleFromIdx(m_c1))+
			Math.Abs((int)m_current[newpt].GetStoredSampleFromIdx(m_c2) - (int)m_current[oldpt].GetStoredSampleFromIdx(m_c2))+ 
			Math.Abs((int)m_current[newpt].GetStoredSampleFromIdx(m_c3) - (int)m_current[oldpt].GetStoredSampleFromIdx(m_c3));

			//filter slope and do QRS-crossing detection
			m_fasvv[newpt] = m_Lpf.DoFilter(slope);

			// While a pacemaker sleep interval is active the filter still runs, so its state stays
			// continuous, but no beat can be detected.
			if(InPacemakerSleepInterval(newpt))
			{return false;}
		
			if (m_sleeping)
			{
				if ((m_cur_time-m_last_trig_time)>m_sleep_time)
				{m_sleeping = false;}
			}
			else
			{	//get the index beyond SL_WIDTH, back
				// Rise of the filtered slope over SLOPE_WID samples, wrapping round the start of
				// the circular buffer.
				if(newpt >= SLOPE_WID)
					slope = m_fasvv[newpt] - m_fasvv[newpt - SLOPE_WID];
				else
					slope = m_fasvv[newpt] - m_fasvv[HISTLEN - (SLOPE_WID - m_curind) - 1];

				//check thresh
				if((m_fasvv[newpt]>=m_thresh) && (slope>m_slthresh))
				{	
					calc_pp40(newpt);
					if( (m_pp40[m_c1]>=m_thrpp40[m_c1]) &&
						(m_pp40[m_c2]>=m_thrpp40[m_c2]) &&
						(m_pp40[m_c3]>=m_thrpp40[m_c3])  )
					{	//detection completed, update status
						// A beat needs the filtered slope at or above the level threshold, a
						// rising slope, and all three chosen leads past their pp40 gates.
						m_sleeping=true;
						//update sleep time from rr interval 
						m_last_8RR[m_rr_ind++]=m_cur_time-m_last_trig_time;
						if (m_rr_ind>=SLOPE_WID)
							m_rr_ind=0;
						UpdateSleepTime();
						m_last_trig_time = m_cur_time;
						//increment qrs counter to enable sleeptime update
						m_nqrs++;
						retval = true;
					} //end of if counter has expired
				} //end of slope test
			} //end of sleep test 
			return retval;
		}//private bool DoDetection

		private bool InPacemakerSleepInterval(int newpt)
		{
			bool retval = false;
			if(!m_PacemakerSleeping)
			{
				// Bit 0x0010 of the status word marks a pace pulse. It starts a blanking of
				// PACEMAKER_SLEEP_SAMPLE_COUNT+1 further samples, about 80 ms at 2 ms per sample.
				if((m_current[newpt].StatBits & 0x0010) == 0x0010)
				{
					//Pacemaker detected
					m_PacemakerSleeping = true;
					m_PacemakerSleepCount = 0;
					retval = true;  
				}//if((m_current[newpt].StatBits & 0x0010) == 0x0010)
				else
				{return false;}//not sleeping, no pace stimulus
			}//if(!m_PacemakerSleeping)
			else
			{
				m_PacemakerSleepCount++;
				if(m_PacemakerSleepCount > PACEMAKER_SLEEP_SAMPLE_COUNT)
				{
					m_PacemakerSleeping = false; 
					m_PacemakerSleepCount = 0;
					retval = false;
				}//if(m_PacemakerSleepCount > PACEMAKER_SLEEP_SAMPLE_COUNT)
				else
				{retval = true;}
			}//else
			return retval;
		}//private void InPacemakerSleepInterval

		private void CalculateThresholds()
		{
			m_minl = int.MaxValue;
			m_maxl = int.MinValue;
			m_maxsl = int.MinValue;

			// The filter runs over the whole buffer from index 1 and continues its state into live
			// detection.
			m_fasvv[0] = 0;
			int ind;
			for(ind = 1; ind < HISTLEN; ind++)
			{
				int slope =
				Math.Abs((int)m_current[ind].GetStoredSampleFromIdx(m_c1) - (int)m_current[ind - 1].GetStoredSampleFromIdx(m_c1))+
				Math.Abs((int)m_current[ind].GetStoredSampleFromIdx(m_c2) - (int)m_current[ind - 1].GetStoredSampleFromIdx(m_c2))+ 
				Math.Abs((int)m_current[ind].GetStoredSampleFromIdx(m_c3) - (int)m_current[ind - 1].GetStoredSampleFromIdx(m_c3));

				//filter slope and do QRS-crossing detection
				m_fasvv[ind] = m_Lpf.DoFilter(slope);

				//Length
				if(m_fasvv[ind] > m_maxl)
					m_maxl = m_fasvv[ind];
				if(m_fasvv[ind] < m_minl)
					m_minl = m_fasvv[ind];

				//Slope
				if(ind >= SLOPE_WID)
				{
					int slintegral = m_fasvv[ind] - m_fasvv[ind - 8];
					if(slintegral > m_maxsl)
						m_maxsl = slintegral;
				}//if(ind >= SLOPE_WID)
			}//for(int ind = 1; ind < HISTLEN; ind++)

			// Level threshold is one third of the way from the filtered minimum to the maximum,
			// slope threshold a quarter of the largest 8-sample rise. E.g. min 100, max 1000 gives
			// threshold 400.
			m_thresh = m_minl + (m_maxl - m_minl)/3 ;
			m_slthresh = m_maxsl/4;

			// For a small signal span under LOW_AMP the fractions drop to a fifth, plus one, so
			// the thresholds are never zero.
			if(m_maxl - m_minl < LOW_AMP)
			{
				m_thresh = m_minl + (m_maxl - m_minl)/5 + 1 ;
				m_slthresh = m_maxsl/5 + 1;
			}//if(m_maxl - m_minl < LOW_AMP)
		}//private void CalculateThresholds

		private void DoLearning()
		{
			// Runs at each multiple of LEARN_INT ms; m_cur_time rises in steps of MS_PER_PT, so
			// each multiple is hit once. If no beat was learned, learning reruns on the next
			// LEARN_INT ms of samples.
			if(m_cur_time % LEARN_INT != 0)
				return;

			CalculateThresholds();

			for(int nn = 0; nn < NCH; nn++)
				m_avg_pp40[nn] = 0;

			m_nlearn = 0;
			// Replays the buffered 10 s with the same sleep and threshold rules as live detection,
			// with sample ind at ind*2 ms into that 10 s, to count beats and average pp40 amplitudes.
			for(int ind = SLOPE_WID; ind < HISTLEN; ind++)
			{
				int Time = m_cur_time - LEARN_INT + ind * MS_PER_PT;
				if(m_sleeping)
				{				//Sleeping. 
					if((Time - m_last_trig_time) > m_sleep_time)
						m_sleeping = false;           
				}//if(m_sleeping)
				else
				{				//Check for QRS
					int slope = m_fasvv[ind] - m_fasvv[ind - SLOPE_WID];
					if((m_fasvv[ind] >= m_thresh) && (slope > m_slthresh))
					{               
						calc_pp40(ind); 
						for(int nn = 0; nn < NCH; nn++)
							m_avg_pp40[nn] += m_pp40[nn];

						m_last_8RR[m_rr_ind++] = Time - m_last_trig_time;
						if(m_rr_ind >= SLOPE_WID)
							m_rr_ind = 0;
						
						UpdateSleepTime();
						m_last_trig_time = Time;
						m_sleeping = true;
						m_nlearn++;
						m_nqrs++;
					}//if((m_fasvv[ind] >= m_thresh) && (slope > m_slthresh))
				}//else
			}//for(int ind = SLOPE_WID; ind < HISTLEN; ind++)

			if(m_nlearn > 0)
			{	//average
				for(int nn = 0; nn < NCH; nn++)
				{
					m_avg_pp40[nn] = m_avg_pp40[nn]/m_nlearn;
					// The per-lead pp40 gate is half the average learned beat amplitude.
					m_thrpp40[nn]  = m_avg_pp40[nn]/2;				
				}//for(int nn = 0; nn < NCH; nn++)

				//Switch to the top lead group if it has the larger amplitude:
				if((m_avg_pp40[2] + m_avg_pp40[3] + m_avg_pp40[4]) >
					(m_avg_pp40[5] + m_avg_pp40[6] + m_avg_pp40[7]))
				{//Starting top lead group
					m_c1 = 2;
					m_c2 = 3;
					m_c3 = 4;
					m_Lpf.Init();
					CalculateThresholds();
				}//if(switch to top group)
			}//if (m_nlearn>0)
		
		}//private void DoLearning

		public bool ProcessByte(byte c, ref bool SampleReady, bool DoDetection, bool DoEdgeTrigger)
		{
			// When the frame is not complete, the previous trigger level is returned so the output
			// pulse stays high between samples.
			bool DoSetTrig = m_pulse_high;

			SampleReady = false;
			if (m_LeadIndex < 0)
			{
				if ((c & 0x80) == 0x80)
				{
					m_LeadIndex = 0;
					m_ByteNum = 1;
					c = (byte)(c & 0x7F);
					m_TempSample[m_LeadIndex] = c;
					m_TempSample[m_LeadIndex] = Convert.ToUInt16(m_TempSample[m_LeadIndex]<<8);
					return DoSetTrig;
				}
				else
					return DoSetTrig;
			}//if (m_LeadIndex < 0)

			ushort u;
			if (m_LeadIndex < NCH)
			{
				if (m_ByteNum==0)
				{
					c = (byte)(c & 0x7F);
					m_TempSample[m_LeadIndex] = c;
					m_TempSample[m_LeadIndex] = Convert.ToUInt16(m_TempSample[m_LeadIndex]<<8);
					m_ByteNum=1; 
				}
				else
				{
					// Second byte of a lead: it is shifted left one and ORed under the high byte,
					// then the whole word is shifted right two, leaving a 13-bit value. Bit 12 is
					// the sign, so it is extended into the top three bits, e.g. 0x1FFF becomes
					// 0xFFFF, which is -1 as a short.
					u = Convert.ToUInt16((int) c<<1);														
					m_TempSample[m_LeadIndex] = Convert.ToUInt16(m_TempSample[m_LeadIndex] | u);
					m_TempSample[m_LeadIndex] = Convert.ToUInt16(m_TempSample[m_LeadIndex] >> 2);
					if ((m_TempSample[m_LeadIndex] & 0x1000) == 0x1000)
						m_TempSample[m_LeadIndex] |= 0xE000;
					else
						m_TempSample[m_LeadIndex] &= 0x1FFF;
					m_ByteNum=0; 
					m_LeadIndex++;
				}
			}
			else 
			{
				if (m_ByteNum==0)
				{
					m_TempSample[m_LeadIndex] = c;
					m_ByteNum=1; 
				}
				else
				{
					m_TempSample[m_LeadIndex] = Convert.ToUInt16(m_TempSample[m_LeadIndex]<<8);
					u = (ushort) c;
					m_TempSample[m_LeadIndex] = Convert.ToUInt16(m_TempSample[m_LeadIndex] | u);
					m_ByteNum=0; 
					m_LeadIndex++;
				}
			}
			// The frame is complete only after NCH leads plus the status word, i.e. when the index
			// passes NCH, not when it reaches it.
			if (m_LeadIndex > NCH)
			{
				m_LeadIndex=-1;

				for(int ind = 0; ind < NCH; ind++)
					m_EcgSample.SetStoredSampleFromIdx((short)m_TempSample[ind], ind);

				m_EcgSample.StatBits = (short)m_TempSample[NCH];

				SampleReady = true;
				if(DoDetection)
				{
					if(DoEdgeTrigger)
						DoSetTrig = qrs_edge_trig(m_EcgSample);
					else
						DoSetTrig = qrs_trig(m_EcgSample);
				}//if(DoDetection)
			}//if (m_LeadIndex > NCH)
			return DoSetTrig;
		}//public bool ProcessByte

		public EcgSample GetCurrentSample()
		{
			return m_EcgSample;
		}//public EcgSample GetCurrentSample
	}//internal class RtSampleProc

	/*>>>>>>>>>>>>>>>>>>>>filter class to compute QRS threshold crossing
	Implementation of 2nd order low pass Butterworth filter
	>>>>>>>>>>>>>>>>>>>>*/
	internal class QrsTrigLpf
	{

		private double[] delay = new double[3];
		double[] znum = {0.000098602308007138916, 0.00019720461601427783, 0.000098602308007138916};
		double[] zden = {0.97211213153445021, -1.9717150885869603};

		public QrsTrigLpf()
		{}//public QrsTrigLpf

		
		public void Init()
		{
			for (int i=0; i<delay.Length; i++)
				delay[i] = 0.0;
		}//public void Init

		// Has to compile as an int
		public int DoFilter(int invar)	
		{
			int i;
			double retval;
			double h2=0.0;
			retval = 0.0;
			// Direct-form II step: the delay line shifts left, feedback and feedforward use the
			// two older states, and the newest state is the input minus the feedback.
			for (i=0; i<2; i++)
			{
				delay[i] = delay[i+1];
				h2+=delay[i]*zden[i]; 
				retval+=delay[i]*znum[i];
			}
			delay[2] = (invar - h2);
			retval+=(delay[2]*znum[2]);

			// Rounded to int because the thresholds and history buffers hold ints.
			return Convert.ToInt32(retval);
		}//public int DoFilter
	}//internal class QrsTrigLpf
}//namespace DORDEREX.Stress
