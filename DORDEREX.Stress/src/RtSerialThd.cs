/*
 * Holds what the serial, USB and demo acquisition threads share: a fixed ring of decoded ECG
 * samples, a decoder that turns the raw byte stream into samples, and device status flags. A
 * derived worker fills m_RawByteBuffer and calls WriteDataBlock; each finished frame goes through
 * WriteSample into the ring, and consumers pull it with ReadSample. StartSampling and
 * StartAcquiring form a one-shot handshake that tells a worker to open its connection. Ring
 * indices, status, and the reset and acquire flags are accessed under thisLock so the worker and
 * consumers can run on different threads. The virtual output-module hooks do nothing here and are
 * overridden by RtUsbThd.
 */
using System;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
    class RtSerialThd : ThdBase
    {
        #region Variable Declarations
        /// <summary>
        /// Size of the raw read buffer; USB reads fill at most 256 bytes of it, serial reads up to
        /// all 288.
        /// </summary>
        protected const int m_RawBufferSize = 288;
        /// <summary>
        /// Ring capacity; one slot stays empty, so at most 4999 samples are held.
        /// </summary>
        protected const int SampleBufferLen = 5000;
        protected EcgDeviceStatus m_DeviceStatus;
        protected Byte[] m_RawByteBuffer;
        protected EcgSample[] m_EcgSamples;
        /// <summary>
        /// Ring read index, advanced by ReadSample and also by WriteSample when the ring is full.
        /// </summary>
        protected int m_HeadIdx;
        /// <summary>
        /// Ring write index; the ring is empty when it equals m_HeadIdx.
        /// </summary>
        protected int m_TailIdx;
        protected IQmarkDeviceType m_DeviceType;

        /// <summary>
        /// Words of the frame being decoded, indexed by m_LeadIndex: lead values first, then the
        /// status word at index STATUS_BYTES.
        /// </summary>
        protected UInt16[] m_TempSample;
        /// <summary>
        /// -1 while waiting for a sync byte, otherwise the index of the word being assembled.
        /// </summary>
        protected int m_LeadIndex;
        /// <summary>
        /// 0 when the next byte is the first of a two-byte word, 1 when it is the second.
        /// </summary>
        protected int m_ByteNum;
        protected EcgSample m_EcgSample;
        /// <summary>
        /// One-shot request to open a connection, set by StartSampling and cleared when a worker
        /// reads it through StartAcquiring.
        /// </summary>
        protected bool m_StartAcquiring;
        protected bool m_ResetFlag;
        #endregion
        #region Constructors And Destructors

        protected RtSerialThd()
        {
            m_RawByteBuffer = new Byte[m_RawBufferSize];
            m_EcgSamples = new EcgSample[SampleBufferLen];
            m_HeadIdx = 0;
            m_TailIdx = 0;
            m_DeviceType = IQmarkDeviceType.Unknown_Device;
            m_TempSample = new UInt16[9];
            m_LeadIndex = -1;
            m_ByteNum = 0;
            m_EcgSample = new EcgSample();
            m_StartAcquiring = false;
        }
        #endregion
        #region Public Methods
        /// <summary>
        /// Requests a connection open from the worker and marks the device connected as a
        /// PC_ECG_II, all under one lock.
        /// </summary>
        public void StartSampling()
        {
            lock(thisLock)
            {
                m_StartAcquiring = true;
                m_DeviceType = IQmarkDeviceType.IQmark_PC_ECG_II;   // USB Device type is always this.
                EcgStatus = EcgDeviceStatus.Ecg_Connected;
            }
        }

        /// <summary>
        /// Reads and clears the request together under the lock, so each StartSampling call is
        /// acted on once.
        /// </summary>
        protected bool StartAcquiring()
        {
            bool startacq = false; 
            lock(thisLock)
            {
                startacq = m_StartAcquiring;
                m_StartAcquiring = false;
            }
            return startacq;
        }

        public EcgDeviceStatus EcgStatus
        {
            get
            {
                EcgDeviceStatus retVal;
                lock (thisLock)
                {
                    retVal = m_DeviceStatus;
                }

                return retVal;
            }
            set
            {
                lock (thisLock)
                {
                    m_DeviceStatus = value;
                }
            }
        }

        /// <summary>
        /// Copies the oldest sample into Sample and returns true; on an empty ring returns false
        /// and leaves Sample unchanged.
        /// </summary>
        public bool ReadSample(ref EcgSample Sample)
        {
            bool rval = true;
            lock(thisLock)
            {
                if(m_HeadIdx == m_TailIdx)
                {
                    rval = false;
                }
                else
                {
                    Sample = m_EcgSamples[m_HeadIdx++];
                    if(m_HeadIdx >= SampleBufferLen)
                    {
                        m_HeadIdx = 0;
                    }
                }
            }
            return rval;
        }

        /// <summary>
        /// Drops all buffered samples by making both indices equal; the slots themselves are not
        /// cleared.
        /// </summary>
        public void ClearBuffer()
        {
            lock (thisLock)
            {
                m_HeadIdx = 0;
                m_TailIdx = 0;
            }
        }

        public bool Reset
        {
            get
            {
                bool rval = false;
                lock(thisLock)
                {
                    rval = m_ResetFlag;
                }
                return rval;
            }
            set
            {
                lock (thisLock)
                {
                    m_ResetFlag = value;
                }
            }
        }
        #endregion
        #region Protected Methods
        /// <summary>
        /// Appends a sample and marks the device connected. When the write index catches up with
        /// the read index, the oldest sample is discarded. Example: with nothing read, the 5000th
        /// write wraps m_TailIdx to 0, equal to m_HeadIdx, so m_HeadIdx moves to 1 and 4999 samples
        /// remain.
        /// </summary>
        protected void WriteSample( EcgSample Sample )
        {
            EcgStatus = EcgDeviceStatus.Ecg_Connected;

            lock (thisLock)
            {
                m_EcgSamples[m_TailIdx++] = Sample;
                if (m_TailIdx >= SampleBufferLen)
                {
                    m_TailIdx = 0;
                }
                // if the Tail = Head then we need to increment our read pointer
                if (m_TailIdx == m_HeadIdx)  
                {
                    m_HeadIdx++;
                    if (m_HeadIdx >= SampleBufferLen)
                    {
                        m_HeadIdx = 0;
                    }
                }
            }
        }
        /// <summary>
        /// Returns the ring capacity, not the number of samples waiting.
        /// </summary>
        public int NumSamples
        {
            get
            {
                return SampleBufferLen;
            }
        }
        public IQmarkDeviceType DeviceType
        {
            get
            {
                return m_DeviceType;
            }
        }

        /// <summary>
        /// Puts the decoder back to hunting for a sync byte, so any partial frame is dropped.
        /// </summary>
        protected void InitSampleProcessing()
        {
            m_LeadIndex = -1;
            m_ByteNum = 0;
        }

        /// <summary>
        /// Decodes NumBytes of m_RawByteBuffer. State lives in m_LeadIndex, m_ByteNum and
        /// m_TempSample, so a frame split across two reads is finished by the next call. Bytes are
        /// skipped until one has bit 7 set, which starts the first lead word. After STATUS_BYTES
        /// two-byte lead words and one two-byte status word, the frame becomes a sample and hunting
        /// resumes.
        /// </summary>
        protected void WriteDataBlock(int NumBytes)
        {
            for (int i = 0; i < NumBytes; i++)
            {
                UInt16 temp;
                byte b = m_RawByteBuffer[i];

                if (m_LeadIndex < 0)
                {
                    // Only a byte with the top bit set starts a frame; its low 7 bits are the high
                    // part of the first lead.
                    if ((b & 0x80) == 0x80)
                    {
                        m_LeadIndex = 0;
                        m_ByteNum = 1;
                        b &= 0x7F;
                        m_TempSample[m_LeadIndex] = b;
                        m_TempSample[m_LeadIndex] =
                            Convert.ToUInt16(m_TempSample[m_LeadIndex] << 8);
                    }
                }
                else
                {
                    // Lead words: the low 7 bits of a high byte, then a low byte, packed into a
                    // 13-bit signed value.
                    if (m_LeadIndex < (int)IQmarkDataPositions.STATUS_BYTES)
                    {
                        if (m_ByteNum == 0)
                        {
                            b &= 0x7F;
                            m_TempSample[m_LeadIndex] = b;
                            m_TempSample[m_LeadIndex] =
                                Convert.ToUInt16(m_TempSample[m_LeadIndex] << 8);
                            m_ByteNum = 1;
                        }
                        else
                        {
                            // Computes ((high7 << 8) | (low << 1)) >> 2. Example: high 0x00 and
                            // low 0x7E give 0xFC >> 2 = 0x3F, or 63.
                            temp = Convert.ToUInt16(b << 1);
                            m_TempSample[m_LeadIndex] =
                                Convert.ToUInt16(m_TempSample[m_LeadIndex] | temp);
                            m_TempSample[m_LeadIndex] =
                                Convert.ToUInt16(m_TempSample[m_LeadIndex] >> 2);
                            // Sign-extends bit 12 into the 16-bit word: high 0x40 with low 0x00
                            // gives 0x1000, which becomes 0xF000, or -4096 once cast to short.
                            if ((m_TempSample[m_LeadIndex] & 0x1000) == 0x1000)
                            {
                                m_TempSample[m_LeadIndex] |= 0xE000;
                            }
                            else
                            {
                                m_TempSample[m_LeadIndex] &= 0x1FFF;
                            }

                            m_ByteNum = 0;
                            m_LeadIndex++;
                        }
                    }
                    else
                    {
                        // The status word is two plain bytes, high byte first, with no masking or
                        // sign extension.
                        if(m_ByteNum == 0)
                        {
                            m_TempSample[m_LeadIndex] = b;
                            m_ByteNum = 1;
                        }
                        else
                        {
                            m_TempSample[m_LeadIndex] =
                                Convert.ToUInt16(m_TempSample[m_LeadIndex] << 8);
                            temp = b;
                            m_TempSample[m_LeadIndex] =
                                Convert.ToUInt16(m_TempSample[m_LeadIndex] | temp);
                            m_ByteNum = 0;
                            m_LeadIndex++;
                        }
                    }
                    // Passing the status word ends the frame; the first NUM_ECGS words go to the
                    // sample's leads.
                    if (m_LeadIndex > (int)IQmarkDataPositions.STATUS_BYTES)
                    {
                        m_LeadIndex = -1;
                        for (int j = 0; j < (int)EcgLeadPositions.NUM_ECGS; j++)
                        {
                            m_EcgSample.SetStoredSampleFromIdx((short)m_TempSample[j], j);
                        }
                        m_EcgSample.StatBits = (short)m_TempSample[(int)IQmarkDataPositions.STATUS_BYTES];
                        WriteSample(m_EcgSample);
                    }
                }
            }
        }
        /// <summary>
        /// Change device output based on exercise level
        /// </summary>
        /// <param name="CurSpeed"></param>
        /// <param name="CurGrade"></param>
        /// <param name="CurWatts"></param>
        /// <param name="CurRPM"></param>
        public virtual void SetExerciseLevel(double CurSpeed, double CurGrade, double CurWatts, double CurRPM)
        {
            // virtual - no implementation here
        }

        /// <summary>
        /// Update alert status based on heart rate
        /// </summary>
        /// <param name="CurHeartRate"></param>
        public virtual void SetCurHeartRate(double CurHeartRate)
        {
            // virtual - no implementation here
        }


        /// <summary>
        /// Set value to start DataDistribution GUI learning mode
        /// </summary>
        public virtual void StartLearning()
        {
            // virtual - no implementation here            
        }

        /// <summary>
        /// Is SOM box plugged into PC USB
        /// </summary>
        /// <returns></returns>
        public virtual bool CheckSOMConnected()
        {
            // virtual - no implementation here
            return true;
        }

        /// <summary>
        /// Base version reports success without opening anything.
        /// </summary>
        public virtual bool OpenUSBConnection()
        {
            // virtual - no implementation here
            return true;
        }

        /// <summary>
        /// Base version never reports an alert.
        /// </summary>
        public virtual bool CheckSOMAlerted()
        {
            return false;
        }

        #endregion
    }
}
