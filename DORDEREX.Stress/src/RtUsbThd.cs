/*
 * Acquires ECG data from a USB device through a native DLL and, when enabled, forwards every
 * received byte to a StressOutputModule. The constructor optionally creates the module, sets the
 * one-shot acquire flag and starts a highest-priority worker thread. The worker opens and resets
 * the device, then polls it in a loop. ReadData writes a request byte and reads 64-byte blocks
 * into the base class's raw buffer, and WriteDataBlock decodes them into the shared sample ring. A
 * read returning nothing closes the handle and sets Ecg_USB_Disconnected, after which the worker
 * retries OpenUSBConnection about every 100 ms. When IsEnding is set, the worker closes the device
 * and ends the output module.
 */
using System;
using System.Runtime.InteropServices;
using System.Threading;

namespace DORDEREX.Stress
{
    class RtUsbThd : RtSerialThd
    {
        #region Variable Declarations

        /// <summary>
        /// Bytes requested per USB read; ReadData makes at most four, so 256 bytes fit in the
        /// 288-byte raw buffer.
        /// </summary>
        private const int Block_Size = 64;
        /// <summary>
        /// INVALID_HANDLE_VALUE while no device is open; ThreadLoop chooses between reading and
        /// reconnecting by this.
        /// </summary>
        private IntPtr m_hUSBHandle;
        private Byte[] m_TempBlock;
        private HardwareSettings m_HardwareSettings;
        private bool m_UsingMetric;

        /// <summary>
        /// Null when the output module is disabled or its DLL was not found; every use checks for
        /// null.
        /// </summary>
        private StressOutputModule m_StressOutputModule;
        #endregion

        /// <summary>
        /// False while ReadData is running; a call that finds it false returns 0 at once.
        /// </summary>
        private bool USBReadComplete = true;

        [DllImport("DORDEREXDiagUSB.dll")]
        internal static extern IntPtr InitECGUSBDev();

        [DllImport("DORDEREXDiagUSB.dll")]
        internal static extern int ReadSpiroUSBBlock(IntPtr hDevice, [Out] byte[] lpInBuffer, int nInBytes);

        [DllImport("DORDEREXDiagUSB.dll")]
        internal static extern int WriteSpiroUSBBlock(IntPtr hDevice, byte[] lpOutBuffer, int nOutBytes);

        /// <summary>
        /// Initialize Usb Connection.
        /// </summary>
        /// <param name="Hws"></param>
        /// <param name="UsingMetric"></param>
        public RtUsbThd(HardwareSettings Hws, bool UsingMetric)
        {
            m_HardwareSettings = Hws;
            m_UsingMetric = UsingMetric;
            m_TempBlock = new byte[Block_Size];
            m_hUSBHandle = (IntPtr)Win32Com.INVALID_HANDLE_VALUE;
            // Status Ecg_Connected plus the acquire flag make the worker's first pass call
            // OpenConnection rather than OpenUSBConnection.
            EcgStatus = EcgDeviceStatus.Ecg_Connected;
            m_DeviceType = IQmarkDeviceType.IQmark_USB_ECG;
            StartSampling();
            IsEnding = false;
            USBReadComplete = true;

            // if output module option is on, start up the output module
            if (m_HardwareSettings.OutputModuleEnabled)
            {
                // Only a missing DLL is handled: acquisition goes on without the module and an
                // error message is shown; other exceptions leave the constructor.
                try
                {
                    m_StressOutputModule = new StressOutputModule(Hws);
                }
                catch (DllNotFoundException)
                {                    
                    m_StressOutputModule = null;
                    GenFunc.ShowErrorMessage("SomDllNotFound");
                }
                Thread.Sleep(100);
            }
            else
            {
                m_StressOutputModule = null;
            }

            // The thread starts only after m_StressOutputModule is settled, since ReadData feeds
            // it bytes.
            CreateAndStartThread( ThreadPriority.Highest, new Thread(ThreadLoop) );

            Thread.Sleep(100);
        }

        // Ensure thread is started before calling!
        public override bool CheckSOMConnected()    // is SOM box plugged into USB port
        {
            // if USB output module not in use, stop checking for attached SOM box
            if (!m_HardwareSettings.OutputModuleEnabled)
                return true;

            // A disabled or missing module reports connected, so no disconnection is signalled.
            if (m_StressOutputModule == null)
                return true;

            return m_StressOutputModule.CheckSOMConnected();
        }

        // Ensure thread is started before calling!
        public override bool CheckSOMAlerted()   // is SOM box in alert state
        {
            // if USB output module not in use, stop checking
            if (!m_HardwareSettings.OutputModuleEnabled)
                return false;

            // Without a module there is never an alert.
            if (m_StressOutputModule == null)
                return false;

            return m_StressOutputModule.CheckSOMAlerted();
        }

        /// <summary>
        /// Writes and reads go through the DLL's Spiro entry points; callers treat a returned 0 as
        /// nothing transferred.
        /// </summary>
        private int WriteECGUSBBlock(IntPtr hDevice, byte[] lpOutBuffer, int nOutBytes)
        { 
           return WriteSpiroUSBBlock( hDevice, lpOutBuffer, nOutBytes);            
        }

        private int ReadECGUSBBlock(IntPtr hDevice, byte[] lpInBuffer, int nInBytes) 
        { 
            return ReadSpiroUSBBlock(hDevice,  lpInBuffer, nInBytes);   
        }

        /// <summary>
        /// With an open handle, services Reset, reads, then either decodes the bytes or, on 0,
        /// drops the handle. Without one, it reconnects according to status. After a USB disconnect
        /// or error it retries OpenUSBConnection every 100 ms; otherwise it opens only on a pending
        /// StartSampling request. The read path has no sleep; ReadData's USB round trips set the
        /// pace.
        /// </summary>
        private void ThreadLoop()
        {           
            int numBytes = 0;

            while (!IsEnding)
            {
                if (m_hUSBHandle != (IntPtr)Win32Com.INVALID_HANDLE_VALUE)
                {
                    // this will return when we get data or a timeout
                    if (Reset)
                    {
                        DoDeviceReset();
                        Reset = false;
                    }
                   
                    numBytes = ReadData();

                    // if it returns 0 then we need to reopen the connection
                    if (numBytes == 0)
                    {
                        EcgStatus = EcgDeviceStatus.Ecg_USB_Disconnected;
                        Thread.Sleep(100);

                        // The handle is closed here without sending the command byte that
                        // CloseConnection sends.
                        Win32Com.CloseHandle(m_hUSBHandle);   
                        m_hUSBHandle = (IntPtr)Win32Com.INVALID_HANDLE_VALUE;
                    }
                    else
                    {
                        WriteDataBlock(numBytes);
                    }
                }
                else
                {
                    if ((EcgStatus == EcgDeviceStatus.Ecg_USB_Disconnected) ||
                        (EcgStatus == EcgDeviceStatus.Ecg_USB_Error))
                    {
                        // try to open the connection
                        OpenUSBConnection();
                        Thread.Sleep(100);
                    }
                    else if(StartAcquiring())
                    {
                        // If InitECGUSBDev fails here, status becomes Ecg_Disconnected, which the
                        // first branch does not match, so no retry happens until StartSampling is
                        // called again.
                        OpenConnection();
                    }
                    else
                    {
                        Thread.Sleep(100);     
                    }
                }
                // do not sleep because the read above should be controlling the bandwidth
            }

            // we are done with the loop here. Close connection and clean up
            CloseConnection();          
            // Stops the output module once acquisition has ended.
            if (m_StressOutputModule != null)
            {
                m_StressOutputModule.EndThread(0);
            }
        }

        /// <summary>
        /// First-open path; it differs from OpenUSBConnection only in the status left on failure
        /// and in returning nothing.
        /// </summary>
        private void OpenConnection()
        {
            m_hUSBHandle = InitECGUSBDev();

            InitSampleProcessing();
            if (m_hUSBHandle != (IntPtr)Win32Com.INVALID_HANDLE_VALUE)
            {
                DoDeviceReset();
            }
            else
            {
                EcgStatus = EcgDeviceStatus.Ecg_Disconnected;   // Open USB Connection will set USB_Disconnected
            }
        }
        /// <summary>
        /// Reconnect path: on success the device is reset, which sets Ecg_Connected; on failure the
        /// status is Ecg_USB_Disconnected, so ThreadLoop tries again after 100 ms.
        /// </summary>
        public override bool OpenUSBConnection()
        {
            m_hUSBHandle = InitECGUSBDev();

            InitSampleProcessing();
            if (m_hUSBHandle != (IntPtr)Win32Com.INVALID_HANDLE_VALUE)
            {
                DoDeviceReset();
                return true;
            }
            EcgStatus = EcgDeviceStatus.Ecg_USB_Disconnected;

            return false;
        }

        /// <summary>
        /// Output-module hooks forward to the module when it exists and do nothing otherwise.
        /// </summary>
        public override void SetExerciseLevel(double CurSpeed, double CurGrade, double CurWatts, double CurRPM)
        {
            if (m_StressOutputModule != null)
            {
                m_StressOutputModule.SetExerciseLevel(CurSpeed, CurGrade, CurWatts, CurRPM);
            }
        }

        public override void SetCurHeartRate(double CurHeartRate)
        {

            if (m_StressOutputModule != null)
            {
                m_StressOutputModule.SetCurHeartRate(CurHeartRate);
            }
        }

        public override void StartLearning()
        {
            if (m_StressOutputModule != null)
            {
                m_StressOutputModule.LearningStarted = true;
            }

        }

        /// <summary>
        /// Sends command byte 22, waits one second, sends 23, waits 0.5 s, marks the device
        /// connected, then waits 1.2 s more, blocking the worker about 2.7 s in all. Returns at
        /// once without a handle.
        /// </summary>
        private void DoDeviceReset()
        {
            if (m_hUSBHandle == (IntPtr)Win32Com.INVALID_HANDLE_VALUE)
            {
                return;
            }
            Byte[] lpOutBuffer = new Byte[1];
            
            // flush out old data
            // first flush on device
            lpOutBuffer[0] = 22;
            WriteECGUSBBlock(m_hUSBHandle, lpOutBuffer, 1);

            Thread.Sleep(1000);
            // next begin acquisition
            lpOutBuffer[0] = 23;
            WriteECGUSBBlock(m_hUSBHandle, lpOutBuffer, 1);
            Thread.Sleep(500);
            EcgStatus = EcgDeviceStatus.Ecg_Connected;
            Thread.Sleep(1200);
        }

        /// <summary>
        /// Sends the same byte that starts DoDeviceReset, waits 100 ms, closes the handle and marks
        /// it invalid.
        /// </summary>
        private void CloseConnection()
        {
            Byte[] lpOutBuffer = new Byte[1];
            lpOutBuffer[0] = 22;
            WriteECGUSBBlock(m_hUSBHandle, lpOutBuffer, 1);
            Thread.Sleep(100);
            Win32Com.CloseHandle(m_hUSBHandle);
            m_hUSBHandle = (IntPtr)Win32Com.INVALID_HANDLE_VALUE;
        }

        /// <summary>
        /// Decodes the same way as RtSerialThd.WriteDataBlock. A set top bit starts a frame, and
        /// lead words become 13-bit signed values. The status word is taken as two plain bytes, and
        /// the finished frame goes to WriteSample. Decoder state carries over between calls.
        /// </summary>
        protected void WriteDataBlock(int NumBytes)
        {
            for (int i = 0; i < NumBytes; i++)
            {
                UInt16 temp;
                byte b = m_RawByteBuffer[i];

                if (m_LeadIndex < 0)
                {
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
                            // Example: high 0x12 and low 0x34 give (0x1200 | 0x68) >> 2 = 0x049A;
                            // bit 12 is clear, so the value is 1178.
                            temp = Convert.ToUInt16(b << 1);
                            m_TempSample[m_LeadIndex] =
                                Convert.ToUInt16(m_TempSample[m_LeadIndex] | temp);
                            m_TempSample[m_LeadIndex] =
                                Convert.ToUInt16(m_TempSample[m_LeadIndex] >> 2);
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
                        if (m_ByteNum == 0)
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
        /// Polls the device four times in quick succession. Each try writes request byte 32 and,
        /// only if that write succeeds, reads up to 64 bytes. The bytes are appended to
        /// m_RawByteBuffer at the running total and passed one by one to the output module. If all
        /// four tries give nothing, one more follows after 5 ms. Example: blocks of 64, 64, 0 and
        /// 30 bytes return 158; a 0 total makes ThreadLoop drop the connection.
        /// </summary>
        private int ReadData()
        {
            int numBytesRead = 0; 
            int tryCount, i, j, dataCount;
            int TotalBytesRead = 0;
            Byte[] lpOutBuffer = new byte[2];
            int numBytesWritten = 0;

            if (!USBReadComplete)
                return 0;

            USBReadComplete = false;
            
            for (tryCount = 0; tryCount < 4; tryCount++)            // quickly read and acummulate
            {
                lpOutBuffer[0] = 32;
                numBytesWritten = WriteECGUSBBlock(m_hUSBHandle, lpOutBuffer, 1);
                // A failed request write sets Ecg_USB_Error and skips the read; a successful one
                // restores Ecg_Connected, so the status after the loop reflects the last try.
                if (numBytesWritten == 0)
                {
                    EcgStatus = EcgDeviceStatus.Ecg_USB_Error;
                    Thread.Sleep(5);
                }
                else
                {
                    EcgStatus = EcgDeviceStatus.Ecg_Connected;
                }
                if (EcgStatus == EcgDeviceStatus.Ecg_Connected)
                {
                    numBytesRead = ReadECGUSBBlock(m_hUSBHandle,
                                    m_TempBlock, m_TempBlock.Length);
                }
                else
                {
                    numBytesRead = 0;
                }
                if (numBytesRead > 0)
                {
                    // Appends after the bytes from earlier tries; at most 4 x 64 = 256 bytes land
                    // in the 288-byte buffer.
                    dataCount = TotalBytesRead;
                    for (i = 0; i < numBytesRead; i++)
                    {
                        m_RawByteBuffer[dataCount++] = m_TempBlock[i];
                        if (m_StressOutputModule != null)
                        {
                            m_StressOutputModule.ProcessByte(m_TempBlock[i]);
                        }
                    }
                }
                TotalBytesRead += numBytesRead;
            }

            // if we didn't receive any data lets keep trying for a while
            if (TotalBytesRead == 0)
            {
                // Runs only when the four tries returned nothing, so this try adds at most 64
                // bytes.
                Thread.Sleep(5); 

                lpOutBuffer[0] = 32;
                numBytesWritten = WriteECGUSBBlock(m_hUSBHandle, lpOutBuffer, 1);
                if (numBytesWritten == 0)
                {
                    EcgStatus = EcgDeviceStatus.Ecg_USB_Error;
                    Thread.Sleep(5);
                }
                else
                {
                    EcgStatus = EcgDeviceStatus.Ecg_Connected;
                }
                if (EcgStatus == EcgDeviceStatus.Ecg_Connected)
                {
                    numBytesRead = ReadECGUSBBlock(m_hUSBHandle,
                                    m_TempBlock, m_TempBlock.Length);
                }
                else
                {
                    numBytesRead = 0;
                }
                if (numBytesRead > 0)
                {
                    dataCount = TotalBytesRead;
                    for (i = 0; i < numBytesRead; i++)
                    {
                        m_RawByteBuffer[dataCount++] = m_TempBlock[i];
                        if (m_StressOutputModule != null)
                        {
                            m_StressOutputModule.ProcessByte(m_TempBlock[i]);
                        }
                    }
                }
                TotalBytesRead += numBytesRead;
            }

            USBReadComplete = true;
            return TotalBytesRead;
        }

    }
}
