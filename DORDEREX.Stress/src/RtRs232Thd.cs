/*
 * Acquires ECG data from a serial port using overlapped Win32 reads and decodes it through the
 * RtSerialThd base into the shared sample ring. The constructor leaves the port closed but calls
 * StartSampling, so the worker thread's first pass consumes that flag and opens, configures and
 * resets the port. The worker then loops: it services a pending Reset, reads up to 288 bytes, and
 * identifies the device from sync-byte spacing on the first large read after each open. It passes
 * data to WriteDataBlock while the status is Ecg_Connected. A read returning nothing closes the
 * port, which is reopened only after StartSampling is called again.
 */
using System;
using System.Threading;
using System.Runtime.InteropServices;
using System.Diagnostics;

namespace DORDEREX.Stress
{
    class RtRs232Thd : RtSerialThd
    {
        #region Variable Declarations
        /// <summary>
        /// Bytes between successive sync bytes for each device type; GetDeviceTypeFromFrameLength
        /// maps a measured spacing onto these.
        /// </summary>
        private const int IQMARK_ECG_BYTES = 18;
        private const int IQMARK_SPIROMETRY_BYTES = 3;
        private const int PCECG_I_BYTES = 16;
        private const int NUM_SAMPLES_TO_FIND = 3;
        /// <summary>
        /// Detection waits for a read larger than this; at 18-byte frames, any 73 bytes hold at
        /// least four sync bytes, enough for the three spacings TestForIQmarkDevice needs.
        /// </summary>
        private const int MIN_BYTES_REQUIRED = 72;
        /// <summary>
        /// Signalled when an overlapped read completes; its handle is stored in the unmanaged
        /// OVERLAPPED that ReadData passes to ReadFile.
        /// </summary>
        private ManualResetEvent m_ReadEvent;
        /// <summary>
        /// INVALID_HANDLE_VALUE means closed; ThreadLoop uses this to choose between reading and
        /// trying to open.
        /// </summary>
        private IntPtr m_idComDev;
        // Structures for overlapping IO
        private Win32Com.OVERLAPPED m_ReadOverlapped;
        private int m_ComPort;
        /// <summary>
        /// Set after the first detection attempt on a connection and cleared by OpenConnection, so
        /// detection runs once per open.
        /// </summary>
        private bool m_DeviceTypeTested;
        #endregion

        #region Contructors

        public RtRs232Thd(int ComPort)
        {
            // Overlapped i/o
            m_ComPort = ComPort;
            m_idComDev = (IntPtr)Win32Com.INVALID_HANDLE_VALUE;
            m_ReadEvent = new ManualResetEvent(false);
            m_ReadOverlapped = new Win32Com.OVERLAPPED();
            m_DeviceTypeTested = false;
            
            // Sets the one-shot acquire flag so the worker opens the port on its first pass; the
            // port is not opened on the caller's thread.
            StartSampling();
            CreateAndStartThread(ThreadPriority.AboveNormal, new Thread(ThreadLoop));
        }
        #endregion
        #region Private Methods

        /// <summary>
        /// Opens the port with exclusive read access, sizes the driver queues, sets read timeouts
        /// and 115200 baud 8-N-1, then resets the device. A failed open or SetCommState closes the
        /// handle, sets Com_Port_Error and returns false. The decoder state is cleared first so a
        /// partial frame from a previous connection is dropped.
        /// </summary>
        private bool OpenConnection()
        {
            // init this class
            InitSampleProcessing();
            m_DeviceTypeTested = false;

            // try the serial port if it exists
            string devname = Win32Com.GetComPortName(m_ComPort);

            // open port here (overlapped, normal attributes)
            m_idComDev = Win32Com.CreateFile(devname, Win32Com.GENERIC_READ,
                0, (IntPtr)0, Win32Com.OPEN_EXISTING, 0x40000080, (IntPtr)0);

            if (m_idComDev == (IntPtr)Win32Com.INVALID_HANDLE_VALUE)
            {
                CloseConnection();
                EcgStatus = EcgDeviceStatus.Com_Port_Error;
                return false;
            }
            Win32Com.SetCommMask(m_idComDev, Win32Com.EV_RXCHAR);
            Win32Com.SetupComm(m_idComDev, 22500, 60);
            Win32Com.COMMTIMEOUTS CommTimeOuts = new Win32Com.COMMTIMEOUTS();
            CommTimeOuts.ReadIntervalTimeout = -1;
            CommTimeOuts.ReadTotalTimeoutMultiplier = 1;
            CommTimeOuts.ReadTotalTimeoutConstant = 100;
            Win32Com.SetCommTimeouts(m_idComDev, ref CommTimeOuts);
            Win32Com.DCB dcb = new Win32Com.DCB();
            // Declares the DCB size for GetCommState, which fills in the current settings so only
            // the fields below change.
            dcb.DCBlength = 28;
            Win32Com.GetCommState(m_idComDev, ref dcb);
            dcb.BaudRate = Win32Com.CBR_115200;
            dcb.ByteSize = 8;
            dcb.Parity = (byte)Win32Com.NOPARITY;
            dcb.StopBits = (byte)Win32Com.ONESTOPBIT;
            bool bCommStateOK = Win32Com.SetCommState(m_idComDev, ref dcb);
            if (!bCommStateOK)
            {
                CloseConnection();
                EcgStatus = EcgDeviceStatus.Com_Port_Error;
                return false;
            }
            DoDeviceReset();
            // start reading
            return true;
        }

        /// <summary>
        /// Both DTR and RTS go low for 250 ms, then high with one second to settle, blocking the
        /// calling thread about 1.25 s. Receive data is purged before and after, so bytes produced
        /// during the reset never reach the decoder. Returns at once when the port is closed.
        /// </summary>
        private void DoDeviceReset()
        {
            if (m_idComDev == (IntPtr)Win32Com.INVALID_HANDLE_VALUE)
            {
                return;
            }
            Win32Com.PurgeComm(m_idComDev, Win32Com.PURGE_RXCLEAR);
            Win32Com.EscapeCommFunction(m_idComDev, Win32Com.CLRDTR);
            // start the device reset sequence
            Win32Com.EscapeCommFunction(m_idComDev, Win32Com.CLRRTS);    // duration - 250ms min
            Thread.Sleep(250);
            Win32Com.EscapeCommFunction(m_idComDev, Win32Com.SETDTR);    // stabilization time - 1 second
            Win32Com.EscapeCommFunction(m_idComDev, Win32Com.SETRTS);
            Thread.Sleep(1000);
            Win32Com.PurgeComm(m_idComDev, Win32Com.PURGE_RXCLEAR);
        }

        /// <summary>
        /// Drops DTR, discards pending input and closes the handle, then marks it invalid so a
        /// second call does nothing.
        /// </summary>
        private void CloseConnection()
        {
            if(m_idComDev != (IntPtr)Win32Com.INVALID_HANDLE_VALUE)
            {
                Win32Com.SetCommMask(m_idComDev, 0);
                Win32Com.EscapeCommFunction(m_idComDev, Win32Com.CLRDTR);
                Win32Com.PurgeComm(m_idComDev, Win32Com.PURGE_RXCLEAR);
                Win32Com.CloseHandle(m_idComDev);
                m_idComDev = (IntPtr)Win32Com.INVALID_HANDLE_VALUE;

            }
        }
        #endregion
        #region Public Methods
        /// <summary>
        /// Only read by OpenConnection, so a new port number takes effect at the next open.
        /// </summary>
        public int ComPort
        {
            set { m_ComPort = value; }
        }
        #endregion

        #region Worker Thread
        /// <summary>
        /// Runs until IsEnding is set, then releases the port, the event and the unmanaged
        /// OVERLAPPED memory.
        /// </summary>
        private void ThreadLoop()
        {
            // create an unmanaged ptr to the OVERLAPPED structures
            IntPtr ptrReadOverlapped = Marshal.AllocHGlobal(Marshal.SizeOf(m_ReadOverlapped));
            // first set the events in the overlapped structure
            // ensure we get the ReadEvent when data is written
            m_ReadOverlapped.hEvent = m_ReadEvent.SafeWaitHandle.DangerousGetHandle();
            // The OVERLAPPED lives in unmanaged memory for the whole loop because the driver keeps
            // its address while a read is pending, and a managed struct could be moved.
            Marshal.StructureToPtr(m_ReadOverlapped, ptrReadOverlapped, true);
            uint numBytes = 0;
            while (!IsEnding)
            {
                if (m_idComDev != (IntPtr)Win32Com.INVALID_HANDLE_VALUE)
                {
                    // this will return when we get data or a timeout
                    if (Reset)
                    {
                        // Reset is requested from another thread through the locked property and
                        // handled here, between reads, on the worker thread.
                        DoDeviceReset();
                        Reset = false;
                    }
                    numBytes = ReadData(ptrReadOverlapped);

                    // if it returns 0 then we need to reopen the connection
                    if (numBytes == 0)
                    {
                        // The port stays shut afterwards: the else branch below reopens it only if
                        // StartSampling has set the acquire flag again.
                        CloseConnection();
                        EcgStatus = EcgDeviceStatus.Ecg_Disconnected;
                    }
                    else
                    {
                        // Example: sync bytes at 0, 18, 36 and 54 give spacings 18, 18, 18, so
                        // IQmark_PC_ECG_II is found and acquisition continues; any other result
                        // closes the port with Incorrect_Device_Type.
                        if (!m_DeviceTypeTested && (MIN_BYTES_REQUIRED < (int)numBytes))
                        {
                            m_DeviceType = TestForIQmarkDevice((int)numBytes);
                            m_DeviceTypeTested = true;
                            if (m_DeviceType != IQmarkDeviceType.IQmark_PC_ECG_II)
                            {
                                CloseConnection();
                                EcgStatus = EcgDeviceStatus.Incorrect_Device_Type;
                            }
                        }
                        // A port closed above has lost Ecg_Connected, so its bytes are not
                        // decoded.
                        if (EcgStatus == EcgDeviceStatus.Ecg_Connected)
                        {
                            WriteDataBlock((int)numBytes);
                        }
                    }
                }
                else
                {
                    // StartAcquiring clears the flag as it reads it, so one StartSampling call
                    // gives one open attempt; otherwise poll every 100 ms.
                    if(StartAcquiring())
                    {
                        OpenConnection();
                    }
                    else
                    {
                        Thread.Sleep(100);
                    }
                }
                Thread.Sleep(0);
            }
            CloseConnection();
            if (m_ReadEvent != null)
            {
                m_ReadEvent.Close();
                m_ReadOverlapped.hEvent = (IntPtr)0;
                m_ReadEvent = null;
            }
            if (ptrReadOverlapped != IntPtr.Zero)
            {
                Marshal.FreeHGlobal(ptrReadOverlapped);
            }
        }
        /// <summary>
        /// Issues one overlapped ReadFile of up to m_RawBufferSize bytes into the shared raw buffer
        /// and returns the count. A read that completes at once reports its count directly. A
        /// pending read waits up to one second on m_ReadEvent, and the count then comes from
        /// GetOverlappedResult in the branch below. ThreadLoop treats a returned 0 as a lost
        /// connection.
        /// </summary>
        private uint ReadData(IntPtr unmanagedOverlapedPtr)
        {
            uint dwRead = 0;
            const uint timeout = 1000;         // 1000ms time out.
            bool bResult = Win32Com.ReadFile(m_idComDev, m_RawByteBuffer,
                            (uint)m_RawBufferSize, out dwRead, unmanagedOverlapedPtr);
            if (!bResult)
            {
                // data hasn't come in yet
                int lastError = Marshal.GetLastWin32Error();
                if (lastError == Win32Com.ERROR_IO_PENDING)
                {
                    bool signaled = Win32Com.WaitForSingleObject(m_ReadEvent.SafeWaitHandle.DangerousGetHandle(), timeout);
                    if (!signaled) 
                    {
                        // overlapped structure is signaled, IO finished
                        Win32Com.GetOverlappedResult(m_idComDev, unmanagedOverlapedPtr, out dwRead, false); 
                    }
                }
                else
                {
                    // some other error occurred
                    String errmsg = String.Format("GetLastError() returned {0}", lastError);
                    // Errors other than ERROR_IO_PENDING are only traced; the count ReadFile
                    // reported is still returned.
                    Trace.WriteLine(errmsg);
                }
            }
            return dwRead;
        }

        /// <summary>
        /// Guesses the device from the spacing of bytes with bit 7 set, which mark frame starts. It
        /// collects three consecutive spacings and takes any value two of them share: 18, 16, 18
        /// gives 18. If all three differ, the count restarts with the next three spacings. If the
        /// buffer runs out first, Unknown_Device is returned.
        /// </summary>
        private IQmarkDeviceType TestForIQmarkDevice(int NumBytes)
        {
            const int NUM_SAMPLES_REQUIRED = 3;
            IQmarkDeviceType RetVal = IQmarkDeviceType.Unknown_Device;
            int[] NumBytesIn = new int[NUM_SAMPLES_REQUIRED];
            for (int i = 0; i < NUM_SAMPLES_REQUIRED; i++)
            {
                NumBytesIn[i] = 0;
            }
            int NumSamples = 0;
            int PreviousByte = -1; int CurrentByte = 0;
            int DeviceLength = 0; 
            bool LengthDetermined = false;
            for (int i = 0; i < NumBytes && !LengthDetermined; i++)
            {
                //  find the next byte with the sync bit set
                if ((m_RawByteBuffer[i] & 0x80) == 0x80)
                {
                    CurrentByte = i;
                    if (PreviousByte != -1)
                    {
                        // Spacing is measured sync to sync, so it equals the full frame length
                        // including the sync byte.
                        NumBytesIn[NumSamples++] = CurrentByte - PreviousByte;
                        if (NumSamples == NUM_SAMPLES_REQUIRED)
                        {
                            DeviceLength = NumBytesIn[0];
                            NumSamples = 1;
                            if (NumBytesIn[0] == NumBytesIn[1])
                            {
                                DeviceLength = NumBytesIn[0];
                            }
                            else if (NumBytesIn[1] == NumBytesIn[2])
                            {
                                DeviceLength = NumBytesIn[1];
                            }
                            else if (NumBytesIn[0] == NumBytesIn[2])
                            {
                                DeviceLength = NumBytesIn[0];
                            }
                            else
                            {
                                NumSamples = 0;
                                // try the next set of 3 samples if available
                            }
                            if (NumSamples != 0)
                            {
                                RetVal = GetDeviceTypeFromFrameLength(DeviceLength);
                                LengthDetermined = true;
                            }
                        }
                    }
                    PreviousByte = CurrentByte;
                }
            }
            // could return unknown device here
            return RetVal;
        }

        /// <summary>
        /// Lengths not listed give Unknown_Device.
        /// </summary>
        private IQmarkDeviceType GetDeviceTypeFromFrameLength(int FrameLength)
        {
            IQmarkDeviceType RetVal; 
            switch (FrameLength)
            {
                case IQMARK_ECG_BYTES:
                    RetVal = IQmarkDeviceType.IQmark_PC_ECG_II;
                    break;
                case IQMARK_SPIROMETRY_BYTES:
                    RetVal = IQmarkDeviceType.IQmark_Spirometer;
                    break;
                case PCECG_I_BYTES:
                    RetVal = IQmarkDeviceType.PC_ECG_I;
                    break;
                default:
                    RetVal = IQmarkDeviceType.Unknown_Device;
                    break; 
            }
            return RetVal;
        }
        #endregion

    }



}
