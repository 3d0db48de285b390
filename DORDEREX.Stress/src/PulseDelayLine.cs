namespace DORDEREX.Stress
{
    /// <summary>
    /// Delays each QRS detection by a set number of samples, then holds the output high for the
    /// pulse width. The input is taken as one call per 2 ms sample.
    /// </summary>
    internal class PulseDelayLine
    {
        //
        // Trigger Delay and Pulse Width are entries that are expected to be in
        // milliseconds. The Pulse Delay Line checks for QRS detect of every stress
        // sample; the stress sample interval is 2 msec (i.e. 500 samples/sec.)
        //
        private int m_PulseWidth; // in samples;
        private int m_Delay;      // in samples

        private bool[] m_DelayLine;
        private int m_CurIdx;
        private bool m_PulseHigh;
        private int m_PulseHighSamples;

        public PulseDelayLine(int PulseWidth, int Delay)
        {
            // Definition of stress sample_rate is 500 samples/second; which means 
            // there are 0.5 samples per millisecond.  Actual pulse width is
            // PulseWidth * StressSampleRate.

            m_PulseWidth = PulseWidth * 500 / 1000;    // 500 samples/sec. 0.5 samples/msec
            // There is always at least one slot. Delays under 2 ms round down to zero samples and
            // so act as no delay.
            if (Delay <= 0)
                m_Delay = 1;
            else
                m_Delay = Delay * 500 / 1000;
            if (m_Delay < 1)
                m_Delay = 1;

            m_DelayLine = new bool[m_Delay];
            for (int i = 0; i < m_Delay; i++ )
                m_DelayLine[i] = false;
        }

        public bool PulseState(bool QrsDetected)
        {
            bool delayOutput;

            if (m_Delay == 1)   // no trigger delay
            {
                m_DelayLine[0] = QrsDetected;
                delayOutput = QrsDetected;
            }
            else
            {
                // Writes the current sample and reads the slot just ahead, which was written
                // m_Delay-1 calls earlier.
                m_DelayLine[m_CurIdx] = QrsDetected;
                int readIdx = m_CurIdx+1;
                if (readIdx >= m_Delay)
                    readIdx = 0;
                delayOutput = m_DelayLine[readIdx];
                m_CurIdx++;
                if (m_CurIdx >= m_Delay)
                    m_CurIdx = 0;
            }

            if (delayOutput)
            {
                if (!m_PulseHigh)
                {
                    m_PulseHigh = true;
                    m_PulseHighSamples = 0;
                }
                else
                {
                    // A new detection while the pulse is high extends it, so detections closer
                    // together than the width merge into one pulse.
                    m_PulseHighSamples = 0; // reset time for another pulse width
                }
            }
            else
            {
                if (m_PulseHigh)
                {
                    m_PulseHighSamples++;
                    // The pulse stays high through the detection sample plus m_PulseWidth+1 more
                    // samples before it drops.
                    if (m_PulseHighSamples > m_PulseWidth)
                    {
                        // stop pulse
                        m_PulseHigh = false;
                        delayOutput = false;
                        m_PulseHighSamples = 0;  // reset time
                    }
                }
            }
            return m_PulseHigh;
        }
    }

}
