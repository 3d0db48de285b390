/*
 * Turns a stream of electrode status words into debounced on/off states for nine electrodes and,
 * from them, on/off states for twelve leads. ProcessNewStatus is called once per status word. A
 * set mask bit counts toward off and a clear one toward on, and an electrode flips only after its
 * counter passes ON_OFF_THRESHOLD. Every call then recomputes the lead array that GetLeadStatus
 * reads. NumElectrodesOff and GetElectrodeOffString report the electrodes currently off, and
 * ResetElectrodeLeadStatus sets everything back to on.
 */
using System.Text;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Summary description for LeadOffDetect.
	/// </summary>
	internal class LeadOffDetect
	{
        const int NUM_ELECTRODES = 9;
        const int NUM_LEADS = 12;
        const int ON_OFF_THRESHOLD = 250; //ms

        const int ELECTRODE_RA = 0;
        const int ELECTRODE_LA = 1;
        const int ELECTRODE_LL = 2;
        const int ELECTRODE_V1 = 3;


        /// <summary>
        /// Debounce state for one electrode: the confirmed state plus a run counter for each
        /// reading.
        /// </summary>
        struct ElectrodeStatus
        {
            public bool m_Off;
            public int m_OffCount;
            public int m_OnCount;
        }

        ECG_LEAD_STATUS[] m_LeadStatus;
        ElectrodeStatus[] m_CurStatus;

        /// <summary>
        /// One status bit per electrode, in the order RA, LA, LL, V1 to V6 used by the ELECTRODE
        /// constants and by the names in GetElectrodeOffString. A set bit means the electrode reads
        /// off.
        /// </summary>
        int[] m_Masks = new int[]{0x4000,

                                 0x2000,
                                 0x1000,
                                 0x0800,
                                 0x0400,
                                 0x0200,    
                                 0x0100,
                                 0x0040,    
                                 0x0020};


		public LeadOffDetect()
		{
			// Reset also allocates the lead status array, so it has to run before any other call.
			m_CurStatus = new ElectrodeStatus[NUM_ELECTRODES];
            ResetElectrodeLeadStatus();
        }

        public void ResetElectrodeLeadStatus()
        {
            for (int i = 0; i < NUM_ELECTRODES; i++)
            {
                m_CurStatus[i].m_Off = false;
                m_CurStatus[i].m_OffCount = 0;
                m_CurStatus[i].m_OnCount = 0;
            }

            // A fresh array is allocated with every lead on.
            m_LeadStatus = new ECG_LEAD_STATUS[NUM_LEADS];
            for (int i = 0; i < NUM_LEADS; i++)
            {
                m_LeadStatus[i] = ECG_LEAD_STATUS.LEAD_ON;
            }
        }

        public bool ProcessNewStatus(int NewStatBits)
        {
            bool bStatusChanged = false;

            NewStatBits  &= ~((int)StatBits.ST_VCO_MODE);  /* mask out UBS turbo bit */
            NewStatBits  &= ~((int)StatBits.ST_BASE_OVER); /* mask out baseline overflow bit */

            // Once an electrode has settled, a flip takes 251 consecutive words of the opposite
            // reading. Each word of the settled reading pushes its own counter further past 250,
            // which zeroes the other counter again. For example, an on electrode that reads off
            // for 100 words and then on once goes back to an off count of zero.
            for (int i = 0; i < NUM_ELECTRODES; i++)
            {
                // electrode is OFF
                if ((NewStatBits & m_Masks[i]) == m_Masks[i])
                {
                    m_CurStatus[i].m_OffCount++;

                    if (m_CurStatus[i].m_OffCount > ON_OFF_THRESHOLD)
                    {
                        if (m_CurStatus[i].m_Off == false)
                        {
                            // Reported only when the confirmed state actually flips; staying off
                            // past the threshold is not a change.
                            bStatusChanged = true;
                        }
                            
                        m_CurStatus[i].m_Off = true;
                        m_CurStatus[i].m_OnCount = 0;
                    } 
                }
                else
                {
                    // electrode is ON
                    m_CurStatus[i].m_OnCount++;

                    if (m_CurStatus[i].m_OnCount > ON_OFF_THRESHOLD)
                    {
                        if (m_CurStatus[i].m_Off == true)
                        {
                            bStatusChanged = true;
                        }
                        
                        m_CurStatus[i].m_Off       = false;
                        m_CurStatus[i].m_OffCount  = 0;
                    } 
                }
            } 

            // Lead states are recomputed on every call, not only when something changed.
            UpdateLeadStatus();

            // True if any electrode flipped during this call.
            return bStatusChanged;
        }

        void SetStatusAll(ECG_LEAD_STATUS Stat)
        {
            for (int i = 0; i < NUM_LEADS; i++)
            {
                m_LeadStatus[i] = Stat;
            }
        }

        void UpdateLeadStatus()
        {
            // Starting from all on means a lead is off only if one of its electrodes is off right
            // now.
            SetStatusAll(ECG_LEAD_STATUS.LEAD_ON);

            // Leads 0 to 2 each depend on a pair of limb electrodes: RA with LA, RA with LL, and
            // LA with LL. Leads 3 to 5 go off when any one of the three is off.
            if (m_CurStatus[ELECTRODE_RA].m_Off)
            {
                m_LeadStatus[0] = ECG_LEAD_STATUS.LEAD_OFF;
                m_LeadStatus[1] = ECG_LEAD_STATUS.LEAD_OFF;
            }
            
            if (m_CurStatus[ELECTRODE_LA].m_Off)
            {
                m_LeadStatus[0] = ECG_LEAD_STATUS.LEAD_OFF;
                m_LeadStatus[2] = ECG_LEAD_STATUS.LEAD_OFF;
            }

            if (m_CurStatus[ELECTRODE_LL].m_Off)
            {
                m_LeadStatus[1] = ECG_LEAD_STATUS.LEAD_OFF;
                m_LeadStatus[2] = ECG_LEAD_STATUS.LEAD_OFF;
            }

            if (m_CurStatus[ELECTRODE_RA].m_Off
                || m_CurStatus[ELECTRODE_LA].m_Off
                || m_CurStatus[ELECTRODE_LL].m_Off)
            {
                m_LeadStatus[3] = ECG_LEAD_STATUS.LEAD_OFF;
                m_LeadStatus[4] = ECG_LEAD_STATUS.LEAD_OFF;
                m_LeadStatus[5] = ECG_LEAD_STATUS.LEAD_OFF;
            }

            int cnt = 6;            // lead 1 in ecg 12 lead array is V1

            // V1 to V6 map one-to-one onto leads 6 to 11.
            for (int i = ELECTRODE_V1; i < NUM_ELECTRODES; i++)
            {
                if (m_CurStatus[i].m_Off)
                {
                    m_LeadStatus[cnt] = ECG_LEAD_STATUS.LEAD_OFF;
                }
                else
                {
                    m_LeadStatus[cnt] = ECG_LEAD_STATUS.LEAD_ON;
                }

                cnt++;
            }
        }

        public ECG_LEAD_STATUS GetLeadStatus(STD_12_LEADS LeadIdx)
        {
            // The enum value is used directly as the array index, so it must lie in 0 to 11.
            return m_LeadStatus[(int)LeadIdx];
        }

        public int NumElectrodesOff
        {
            get
            {
                int nCount = 0;

                for (int i = 0; i < NUM_ELECTRODES; i++)
                {
                    if (m_CurStatus[i].m_Off == true)
                    {
                        nCount++;
                    }
                }

                return nCount;
            }
        }

        public string GetElectrodeOffString()
        {
            string[] sLeadName = new string[9] {"RA", "LA", "LL", "V1", "V2", "V3", "V4", "V5", "V6"};
            string sTemp = "";

            string ElectrodesOff = GenFunc.LoadString("ElectrodesOff");
            int nNumOff = NumElectrodesOff;
            // With no electrode off, the result is an empty string without the prefix.
            if (nNumOff == 0)
            {
                return sTemp;
            }

            int nPlacedCount = 0;
            StringBuilder sb = new StringBuilder();
            sb.Append(ElectrodesOff);

            for (int i = 0; i < 9; i++)
            {
                if (m_CurStatus[i].m_Off)
                {
                    nPlacedCount++;

                    sb.Append(sLeadName[i]);
                    // A separator follows every name but the last, so with RA and V2 off the text
                    // is the prefix followed by "RA, V2".
                    if (nPlacedCount < nNumOff)
                    {
                        sb.Append(", ");
                    }
                }
            }

            sTemp = sb.ToString();

            return sTemp;
        }

	}
}
