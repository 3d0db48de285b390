using System;
using System.Runtime.Serialization;

namespace DORDEREX.Stress
{
    /// <summary>
    /// Compressed ECG data structure.  Takes in arrays of uncompressed 12-lead ECG samples,
    /// and stores full precision values from the first sample, then differences in as few bytes as possible.
    /// </summary>
    [Serializable]
    class CompEcg : ISerializable
    {
        // Version shows which data elements are present in the class.
        // When modifying this class, always increment the version.
        private const short CompEcgVERSION = 1;
        /// <summary>
        /// One-byte differences are 7-bit two's complement values in the range -64 to 63. Bit 7 of
        /// the first byte marks a 2-byte difference.
        /// </summary>
        private const short MAX_POSITIVE_DIFF = 63;
        private const short MAX_NEGATIVE_DIFF = -64;
        private short m_Version;
        private int m_NumSamples;
        private Int16[] m_StartVals;
        private byte[][] m_DiffVals;

        public CompEcg()
        {
            m_Version = CompEcgVERSION;
            m_NumSamples = 0;
            m_StartVals = new Int16[8];
            m_DiffVals = new byte[8][];
        }

        /// <summary>
        /// Count the number of bytes that will be needed to handle overflow values in a lead.
        /// </summary>
        private int CountOverflowBytes(EcgSample[] Samples, int LeadIdx)
        {
            Int16 Diff;
            int rtn = 0;
            int Cnt = Samples.Length;
            for (int j = 1; j < Cnt; j++)
            {
                // Counts differences outside the range -64 to 63. Each one takes 2 bytes instead
                // of 1, so the lead buffer needs one extra byte per such difference.
                Diff = Convert.ToInt16((Samples[j].GetStoredSampleFromIdx(LeadIdx) - Samples[j - 1].GetStoredSampleFromIdx(LeadIdx)));
                if ((Diff > MAX_POSITIVE_DIFF) || (Diff < MAX_NEGATIVE_DIFF))
                    rtn++;
            }
            return rtn;
        }

        /// <summary>
        /// Compress one ECG lead.
        /// </summary>
        /// <param name="Samples">Array of uncompressed ECG samples to compress</param>
        /// <param name="LeadIdx">The index (0- 7) of the lead to compress.</param>
        private void CompressLead(EcgSample[] Samples, int LeadIdx)
        {
            int CurrDiff;
            m_StartVals[LeadIdx] = Samples[0].GetStoredSampleFromIdx(LeadIdx);
            int DestIdx = 0;
            for (int i = 0; i < m_NumSamples; i++)
            {
                // The difference for the first sample is always 0; value is
                // stored in m_StartVals[LeadIdx].
                if (i == 0)
                {
                    // A zero is still written for the first sample, so the decoder produces one
                    // output sample per encoded value, starting at m_StartVals.
                    m_DiffVals[LeadIdx][DestIdx++] = 0;
                }
                else {
                    CurrDiff = Convert.ToInt16(Samples[i].GetStoredSampleFromIdx(LeadIdx) - Samples[i-1].GetStoredSampleFromIdx(LeadIdx));
                    if (CurrDiff > MAX_POSITIVE_DIFF) {
                        // 0x8000 = Positive number >63, stored in 2 bytes
                        CurrDiff += 32768;
                        m_DiffVals[LeadIdx][DestIdx++] = Convert.ToByte((CurrDiff >> 8) & 255);
                        m_DiffVals[LeadIdx][DestIdx++] = Convert.ToByte(CurrDiff & 255);
                    }
                    else if (CurrDiff < MAX_NEGATIVE_DIFF) {
                        // Negative number < -64, stored in 2 bytes
                        // By definition of the flag (bit 15 set), bit 14 is always set also.
                        m_DiffVals[LeadIdx][DestIdx++] = Convert.ToByte((CurrDiff >> 8) & 255);
                        m_DiffVals[LeadIdx][DestIdx++] = Convert.ToByte(CurrDiff & 255);
                    }
                    else {
                        // Keeps the 7-bit two's complement value. For example, -5 is stored as
                        // 0x7B; bit 6 set means negative.
                        CurrDiff = Convert.ToInt16(CurrDiff & 0x007f);
                        m_DiffVals[LeadIdx][DestIdx++] = Convert.ToByte(CurrDiff);
                    }
                }
            }
        }

        /// <summary>
        /// Compress an array of EcgSamples
        /// </summary>
        public void CompressEcgSamples(EcgSample[] Samples)
        {
            // An empty Samples array fails at Samples[0] in CompressLead.
            m_NumSamples = Samples.Length;
            int OverflowCount = 0;
            for (int i = 0; i < 8; i++)
            {
                OverflowCount = CountOverflowBytes(Samples, i);
                // The buffer holds one byte per sample plus one extra byte per overflowing
                // difference, so CompressLead fills it exactly.
                m_DiffVals[i] = new byte[OverflowCount + m_NumSamples];
                CompressLead(Samples, i);
            }
        }

        /// <summary>
        /// Uncompress an array of EcgSamples.  Note caller must make sure that array
        /// is large enough to hold all uncompressed values.  Array size will be NumSamples.
        /// </summary>
        public void UncompressEcgSamples(ref EcgSample[] Dest)
        {
            byte[] LeadData;
            int Indx = 0;
            Int16 TmpVal = 0;
            Int16 CurrVal = 0;
            int SampleCnt = 0;
            UInt16 WorkingVal = 0;
            for (int i = 0; i < m_DiffVals.Length; i++)
            {
                LeadData = m_DiffVals[i];
                Indx = 0;
                CurrVal = m_StartVals[i];
                SampleCnt = 0;
                while (Indx < LeadData.Length)
                {
                    // This is roughly equivalent to the ECG1 (16 bit array?) decompression
                    // algorithm, but uses variable length data instead.
                    TmpVal = Convert.ToInt16(LeadData[Indx++]);
                    // Bit 7 of the first byte marks a 2-byte difference; when it is clear, the
                    // byte holds a 7-bit difference.
                    if ((TmpVal & 0x80) == 0x80)
                    {
                        // Check for the 0x80 marker --  if set, this is a 2-byte value
                        if ((Indx) < LeadData.Length)
                        {
                            TmpVal = unchecked((Int16)((TmpVal << 8) | (LeadData[Indx] & 0x00ff)));
                            Indx++;
                        }
                        else
                        {
                            TmpVal = 0;
                            String.Format("J out of range: {0}", Indx);
                        }

                        // Bit 14 clear marks a positive overflow. Masking off bit 15 gives back
                        // the difference, for example 0x8064 becomes 100. When bit 14 is set, the
                        // value is already the negative Int16.
                        if ((TmpVal & 0x4000) != 0x4000)
                        {
                            TmpVal &= 0x7fff;
                            // This will be handled below; if target is a short, temporarily use ushort to 
                            // make the subtraction work as expected.
                        }
                    }
                    else
                    {
                        if ((TmpVal & 0x40) == 0x40)
                        {
                            // negative value, do significant bit extension to a short, stuff
                            // result in WorkingVal, and assign to TmpVal.
                            WorkingVal = Convert.ToUInt16(TmpVal);
                            // Sign-extends the 7-bit value. For example, 0x7B becomes 0xFFFB,
                            // which is -5.
                            WorkingVal |= 0xff80;
                            TmpVal = unchecked((Int16)WorkingVal);
                        }
                    }
                    CurrVal += TmpVal;
                    // Dest must have at least as many elements as encoded values per lead, which
                    // equals m_NumSamples; otherwise IndexOutOfRangeException is thrown.
                    Dest[SampleCnt++].SetStoredSampleFromIdx(CurrVal, i);
                }
            }
        }

        // Serialization Constructor.
        private CompEcg(SerializationInfo info, StreamingContext context)
        {
            m_Version = info.GetInt16("m_Version");
            m_NumSamples = info.GetInt32("m_NumSamples"); ;
            m_StartVals = (Int16[])info.GetValue("m_StartVals", typeof(Int16[]));
            // The jagged array comes back as stored; UncompressEcgSamples walks every lead in it,
            // so each inner array must be non-null.
            m_DiffVals = (byte[][])info.GetValue("m_DiffVals", typeof(byte[][]));
        }

        public void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            info.AddValue("m_Version", m_Version, typeof(short));
            info.AddValue("m_NumSamples", m_NumSamples, typeof(int));
            info.AddValue("m_StartVals", m_StartVals, typeof(Int16[]));
            info.AddValue("m_DiffVals", m_DiffVals, typeof(byte[][]));
        }

    }
}
