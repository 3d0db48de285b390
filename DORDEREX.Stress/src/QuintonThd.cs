/*
 * Drives a Quinton treadmill through a USB digital/analog I/O module called by P/Invoke. Port A
 * outputs the start, stop, speed-up, speed-down, grade-enable, grade-direction and watchdog-reset
 * lines, port B reads two switch inputs, and two analog channels give belt speed and grade.
 * SetSpeed, SetGrade, StartTreadmill and StopTreadmill run on caller threads and only compute
 * targets and raise request flags under thisLock. The worker thread in ThreadLoop consumes those
 * flags, drives the output lines, samples the inputs on every pass and releases a speed or grade
 * line once the measured value crosses its target. Status moves between Connected and Disconnected
 * from I/O results and the switch inputs, and SetSpeed, SetGrade and StartTreadmill do nothing or
 * return false while Disconnected.
 */
using System;
using DORDEREX;

namespace DORDEREX.Stress
{
    class QuintonThd : TreadmillThd
    {
        /// <summary>
        /// Analog input channel numbers that SampleInputs reads for belt speed and grade.
        /// </summary>
        const int SPEED_IN_CHANNEL = 0;
        const int GRADE_IN_CHANNEL = 2;
        /// <summary>
        /// Bit numbers on port A, which is configured as output. GRCHG_IN enables grade motion and
        /// GRDIR_IN picks its direction (1 while increasing, 0 while decreasing). RESET is the line
        /// that ToggleWatchDog pulses.
        /// </summary>
        const int GRCHG_IN = 0;
        const int GRDIR_IN = 1;
        const int SPINC_IN = 2;
        const int SPDEC_IN = 3;
        const int STOP_IN = 4;
        const int START_IN = 5;
        const int RESET = 6;
        /// <summary>
        /// Bit numbers on port B, which is configured as input. START_S reading low latches a
        /// manual stop, and POWER_S reading low marks the treadmill Disconnected (see
        /// CheckStatusInputs).
        /// </summary>
        const int START_S = 0;
        const int POWER_S = 1;
        /// <summary>
        /// Margins that SetSpeed and SetGrade subtract from a higher setting, or add to a lower
        /// one, to get the target at which the moving line is released. They apply only when the
        /// requested change is larger than the margin.
        /// </summary>
        const double SPEED_INCREASE_THRESHOLD = 0.15;
        const double SPEED_DECREASE_THRESHOLD = 0.2;
        const double GRADE_INCREASE_THRESHOLD = 0.2;
        const double GRADE_DECREASE_THRESHOLD = 0.2;
        /// <summary>
        /// Status codes returned by the mccPMDLS calls. The code here compares results only with
        /// CBUSB_SUCCESS.
        /// </summary>
        const UInt32 CBUSB_SUCCESS = 0;
        const UInt32 CBUSB_FILE_OPEN_FAILED = 0xE0000001;
        const UInt32 CBUSB_REGISTRY_OPEN_ERROR = 0xE0000002;
        const UInt32 CBUSB_REGISTRY_QUERY_ERROR = 0xE0000003;
        const UInt32 CBUSB_DEVICE_OPEN_FAILED = 0xE0000004;
        const UInt32 CBUSB_NO_DETECT = 0xE0000005;
        const UInt32 CBUSB_INVALID_DEVICE_NUM = 0xE0000006;
        const UInt32 CBUSB_INVALID_PORT_NUM = 0xE0000007;
        const UInt32 CBUSB_INVALID_BIT_NUM = 0xE0000008;
        const UInt32 CBUSB_NO_DEVICES_IN_CFG = 0xE0000009;
        const UInt32 CBUSB_AOUT_ERR = 0xE000000A;
        const UInt32 CBUSB_AIN_REQUEST_ERR = 0xE000000B;
        const UInt32 CBUSB_AIN_READ_ERR = 0xE000000C;
        const UInt32 CBUSB_CINIT_ERR = 0xE000000D;
        const UInt32 CBUSB_CIN32_REQUEST_ERR = 0xE000000E;
        const UInt32 CBUSB_CIN32_READ_ERR = 0xE000000F;
        const UInt32 CBUSB_DCONFIG_ERR = 0xE0000010;
        const UInt32 CBUSB_DIN_REQUEST_ERR = 0xE0000011;
        const UInt32 CBUSB_DIN_READ_ERR = 0xE0000012;
        const UInt32 CBUSB_DOUT_ERR = 0xE0000013;
        const UInt32 CBUSB_AINSCAN_REQUEST_ERR = 0xE0000014;
        const UInt32 CBUSB_AINSCAN_READ_ERR = 0xE0000015;
        const UInt32 CBUSB_MAXRATE_ERR = 0xE0000016;
        const UInt32 CBUSB_MINRATE_ERR = 0xE0000017;
        const UInt32 CBUSB_MAXCOUNT_ERR = 0xE0000018;
        const UInt32 CBUSB_AINSTOP_ERR = 0xE0000019;
        const UInt32 CBUSB_AIGETDATA_ERR = 0xE000001A;
        const UInt32 CBUSB_MAXCONT_RATE_ERR = 0xE000001B;
        const UInt32 CBUSB_DCONFIGBIT_ERR = 0xE000001C;
        const UInt32 CBUSB_GETSNUM_ERR = 0xE000001D;
        const UInt32 CBUSB_SETSNUM_ERR = 0xE000001E;
        const UInt32 CBUSB_LOADQ_ERR = 0xE000001F;
        const UInt32 CBUSB_BAD_CHANNEL = 0xE0000020;
        const UInt32 CBUSB_BAD_RANGE = 0xE0000021;
        const UInt32 CBUSB_INVALID_DATA = 0xE0000022;
        const UInt32 CBUSB_MAXQ_CHANS = 0xE0000023;
        const UInt32 CBUSB_DATA_RANGE_ERR = 0xE0000024;
        const UInt32 CBUSB_OVERRUN_ERR = 0xE0000025;
        const UInt32 CBUSB_SCAN_IN_PROGRESS = 0xE0000026;
        const UInt32 CBUSB_THREAD_FAIL = 0xE0000027;
        const UInt32 CBUSB_BUFSIZ_ERR = 0xE0000028;
        const UInt32 CBUSB_RESET_ERR = 0xE0000029;
        const UInt32 CBUSB_PACKET_SYNC_ERR = 0xE000002A;
        const UInt32 CBUSB_INVALID_ADDRESS = 0xE000002B;
        const UInt32 CBUSB_MEMREAD_ERR = 0xE000002C;
        const UInt32 CBUSB_MEMWRITE_ERR = 0xE000002D;
        const UInt32 CBUSB_CAL_READ_ERR = 0xE000002E;
        const UInt32 CBUSB_NOSUPPORT = 0xE000002F;
        const UInt32 CBUSB_SETTRIG_ERR = 0xE0000030;
        const UInt32 CBUSB_INVALID_TRIG_TYPE = 0xE0000031;
        const UInt32 CBUSB_OPTIONS_ERR = 0xE0000032;
        const UInt32 CBUSB_INVALID_TIMEOUT = 0xE0000033;
        const UInt32 CBUSB_PORT_DIR_ERR = 0xE0000034;
        const UInt32 CBUSB_BLINK_ERR = 0xE0000035;
        const UInt32 CBUSB_CHAN_CFG_ERR = 0xE0000036;
        const UInt32 CBUSB_WATCHDOG_ACTIVE = 0xE0000037;
        /// <summary>
        /// Port identifiers passed to the library. ThreadLoop configures port A as output and port
        /// B as input.
        /// </summary>
        const int DIO_PORTA = 1;
        const int DIO_PORTB = 4;
        const int DIO_DIR_OUT = 0;
        const int DIO_DIR_IN = 1;
        /// <summary>
        /// Whole-byte values. Two of them are written to port A as bit patterns, in ThreadLoop and
        /// CheckStatusInputs.
        /// </summary>
        const int GAIN1_SE = 8;
        const int GAIN1_DIFF = 0;
        const int GAIN2_DIFF = 16;
        const int GAIN4_DIFF = 32;
        const int GAIN5_DIFF = 48;
        const int GAIN8_DIFF = 64;
        const int GAIN10_DIFF = 80;
        const int GAIN16_DIFF = 96;
        const int GAIN20_DIFF = 112;
        /// <summary>
        /// Result of the latest library call that assigns it. Each assignment overwrites the
        /// previous one, so ThreadLoop's check sees only the most recent result.
        /// </summary>
        UInt32 m_ErrorCode;
        /// <summary>
        /// Raw analog counts from cbUSBAIn, which SampleInputs converts to m_CurrentSpeed and
        /// m_CurrentGrade.
        /// </summary>
        Int16 m_RawSpeedIn;
        Int16 m_RawGradeIn;

        /// <summary>
        /// In IncSpeed or DecSpeed, the matching port A line stays set until DoSpeedLogic sees the
        /// target reached; the state then becomes Running.
        /// </summary>
        enum SPEED_STATE
        {
            Stopped = 0,
            Running,
            IncSpeed,
            DecSpeed
        }
        /// <summary>
        /// Grade has no Running value, so the state returns to Stopped after every finished move.
        /// </summary>
        enum GRADE_STATE
        {
            Stopped = 0,
            IncGrade,
            DecGrade,
        }
        SPEED_STATE m_SpeedState = SPEED_STATE.Stopped;
        GRADE_STATE m_GradeState = GRADE_STATE.Stopped;
        /// <summary>
        /// Set on the first pass that reads START_S low, so the stop output and state reset in
        /// CheckStatusInputs happen once per press. It is cleared when the input reads 1 again.
        /// </summary>
        bool m_ManualStopPressed = false;
        /// <summary>
        /// Measured value at which the speed or grade line is released. It can sit a margin short
        /// of m_SpeedSetting or m_GradeSetting.
        /// </summary>
        double m_TargetSpeed;
        double m_TargetGrade;

        /// <summary>
        /// Raised by the public methods under thisLock, then acted on and cleared by
        /// CheckCommandInputs on the worker thread.
        /// </summary>
        bool m_StartTreadmill = false;
        bool m_StopTreadmill = false;
        bool m_StopBeltOnly = false;
        bool m_SetSpeedIncrease = false;
        bool m_SetSpeedDecrease = false;
        bool m_SetGradeIncrease = false;
        bool m_SetGradeDecrease = false;

        [System.Runtime.InteropServices.DllImport("mccPMDLS.dll", CharSet = System.Runtime.InteropServices.CharSet.Auto)]
        internal static extern UInt32 cbUSBAIn(int DeviceNum, int Channel, int Gain, out Int16 DataValue);
        [System.Runtime.InteropServices.DllImport("mccPMDLS.dll", CharSet = System.Runtime.InteropServices.CharSet.Auto)]
        internal static extern UInt32 cbUSBDConfigPort(int DeviceNum, int PortNum, int Direction);
        [System.Runtime.InteropServices.DllImport("mccPMDLS.dll", CharSet = System.Runtime.InteropServices.CharSet.Auto)]
        internal static extern UInt32 cbUSBDConfigBit(int BoardNum, int PortNum, int BitNum, int Direction);
        [System.Runtime.InteropServices.DllImport("mccPMDLS.dll", CharSet = System.Runtime.InteropServices.CharSet.Auto)]
        internal static extern UInt32 cbUSBDIn(int DeviceNum, int PortNum, out UInt16 DataValue);
        [System.Runtime.InteropServices.DllImport("mccPMDLS.dll", CharSet = System.Runtime.InteropServices.CharSet.Auto)]
        internal static extern UInt32 cbUSBDOut(int DeviceNum, int PortNum, UInt16 DataValue);
        [System.Runtime.InteropServices.DllImport("mccPMDLS.dll", CharSet = System.Runtime.InteropServices.CharSet.Auto)]
        internal static extern UInt32 cbUSBDBitIn(int DeviceNum, int PortNum, int BitNum, out UInt16 BitValue);
        [System.Runtime.InteropServices.DllImport("mccPMDLS.dll", CharSet = System.Runtime.InteropServices.CharSet.Auto)]
        internal static extern UInt32 cbUSBDBitOut(int DeviceNum, int PortNum, int BitNum, UInt16 BitValue);

        /// <summary>
        /// Picks the speed range for the model; any other type throws before the thread running
        /// ThreadLoop is created. The base gets 0 for its port, and every I/O call here addresses
        /// device 0.
        /// </summary>
        public QuintonThd(TreadmillType Type) : base(0, Type)
        { 
            switch (Type)
            {
                case TreadmillType.Quinton_Q50:
                    m_MinSpeed = 0.8;
                    m_MaxSpeed = 10;
                    break;
                case TreadmillType.Quinton_Q55:
                    m_MinSpeed = 1.0;
                    m_MaxSpeed = 10;
                    break;
                case TreadmillType.Quinton_Q55XT:
                    m_MinSpeed = 1.5;
                    m_MaxSpeed = 15;
                    break;
                case TreadmillType.Quinton_Q65:
                    m_MinSpeed = 1.5;
                    m_MaxSpeed = 15;
                    break;
                default:
                    throw new System.ArgumentException("In QuintonThread(), unknown treadmill type", "Type");
            };            
            CreateAndStartThread(System.Threading.ThreadPriority.Normal, new System.Threading.Thread(ThreadLoop));
        }

        /// <summary>
        /// Drives the RESET bit low for about 2 ms, then back high. ThreadLoop and
        /// WaitForGradeChange call it on every pass, and m_ErrorCode keeps only the result of the
        /// second write.
        /// </summary>
        private void ToggleWatchDog()
        {           
            m_ErrorCode = cbUSBDBitOut(0, DIO_PORTA, RESET, 0);
            System.Threading.Thread.Sleep(2);
            m_ErrorCode = cbUSBDBitOut(0, DIO_PORTA, RESET, 1);
        } 

        /// <summary>
        /// Reads the switch inputs first, which can change Status, and then both analog channels. A
        /// count of 2048 maps to zero for both speed and grade.
        /// </summary>
        private void SampleInputs()
        {
            CheckStatusInputs();
            m_ErrorCode = cbUSBAIn(0, SPEED_IN_CHANNEL, 8, out m_RawSpeedIn);
            m_ErrorCode = cbUSBAIn(0, GRADE_IN_CHANNEL, 8, out m_RawGradeIn);
            const double SCALER = 0.01616887417218543;
            // The difference is scaled in floating point before halving. For example, raw 2148
            // gives SCALER*100/2 ≈ 0.808.
            m_CurrentSpeed = SCALER * (m_RawSpeedIn - 2048) / 2;            
            // (raw-2048)/2 is integer division done before the multiply. Raw 2148 gives 50*0.0301
            // = 1.505, while raw 2049 gives 0.
            m_CurrentGrade = (m_RawGradeIn - 2048) / 2 * 0.0301;
        }
        private void ThreadLoop()
        {
            // Sets port A to output, port B to input, then RESET high; each step runs only if the
            // previous one succeeded.
            m_ErrorCode = cbUSBDConfigPort(0, DIO_PORTA, DIO_DIR_OUT);
            if (m_ErrorCode == CBUSB_SUCCESS)
            {
                m_ErrorCode = cbUSBDConfigPort(0, DIO_PORTB, DIO_DIR_IN);
                if (m_ErrorCode == CBUSB_SUCCESS)
                {
                    m_ErrorCode = cbUSBDBitOut(0, DIO_PORTA, RESET, 1);
                }
            }
            // Status starts Connected. From the first pass on, the I/O result and the switch
            // inputs decide it.
            m_Status = TreadmillStatus.Connected;
            while (!IsEnding)
            {
                // A pass lasts about 20 ms plus I/O time: 2 ms inside ToggleWatchDog and 18 ms
                // below. The check on the next line sees the result of the watchdog's last write,
                // not the setup calls.
                ToggleWatchDog();
                if (m_ErrorCode == CBUSB_SUCCESS)
                {
                    SampleInputs();
                    CheckCommandInputs();
                    // CheckStatusInputs inside SampleInputs may have just set Disconnected. In
                    // that case pending commands are still written, but no line is released at its
                    // target.
                    if (Status == TreadmillStatus.Connected)
                    {
                        DoSpeedLogic();
                        DoGradeLogic();
                    }
                }
                else
                {
                    SetStatus(TreadmillStatus.Disconnected);
                }
                System.Threading.Thread.Sleep(18);
            }
            // On exit, writes 80 to port A as a whole byte. This leaves bits 4 (STOP_IN) and 6
            // (RESET) set and clears every other output line.
            cbUSBDOut(0, DIO_PORTA, GAIN10_DIFF);
        }
        private void CheckStatusInputs()
        {
            UInt16 StopButtonState;
            // The value read is the START_S bit; 1 is the normal running state.
            cbUSBDBitIn(0, DIO_PORTB, START_S, out StopButtonState);
            if (StopButtonState == 1)
            {
                m_ManualStopPressed = false;
                SetStatus(TreadmillStatus.Connected);
            }
            else 
            {
                if (m_ManualStopPressed == false)
                {                    
                    m_SpeedState = SPEED_STATE.Stopped;
                    m_GradeState = GRADE_STATE.Stopped;
                    // Writing 16 leaves only bit 4 (STOP_IN) set, clearing the start, speed, grade
                    // and RESET lines in one write. The next ToggleWatchDog sets RESET again.
                    cbUSBDOut(0, DIO_PORTA, GAIN2_DIFF);
                }
                m_ManualStopPressed = true;
                SetStatus(TreadmillStatus.Disconnected);
            }
            UInt16 StopStart;
            cbUSBDBitIn(0, DIO_PORTB, POWER_S, out StopStart);
            // POWER_S low forces Disconnected whatever the latch holds.
            if (StopStart == 0)
            {
                SetStatus(TreadmillStatus.Disconnected);
                return;
            }
            // With the latch still set, the treadmill stays Disconnected until START_S reads 1
            // again.
            if (m_ManualStopPressed == false)
            {
                SetStatus(TreadmillStatus.Connected);                            
            }
        }
        /// <summary>
        /// Releases SPINC_IN or SPDEC_IN once the measured speed crosses m_TargetSpeed. For
        /// example, moving from 2.0 to 3.0 gives a target of 2.85, and the line drops on the first
        /// sample at or above 2.85.
        /// </summary>
        private void DoSpeedLogic()
        {
            lock (this.thisLock)
            {
                if (m_SpeedState == SPEED_STATE.IncSpeed)
                {
                    if (m_CurrentSpeed >= m_TargetSpeed)
                    {
                        cbUSBDBitOut(0, DIO_PORTA, SPINC_IN, 0);
                        m_SpeedState = SPEED_STATE.Running;
                    }
                }
                else if (m_SpeedState == SPEED_STATE.DecSpeed)
                {
                    if (m_CurrentSpeed <= m_TargetSpeed)
                    {
                        cbUSBDBitOut(0, DIO_PORTA, SPDEC_IN, 0);
                        m_SpeedState = SPEED_STATE.Running;
                    }
                }
            }
        }
        /// <summary>
        /// Releases both the grade enable and direction lines once the measured grade crosses
        /// m_TargetGrade, then returns the state to Stopped.
        /// </summary>
        private void DoGradeLogic()
        {
            lock (this.thisLock)
            {
                if (m_GradeState == GRADE_STATE.IncGrade)
                {
                    if (m_CurrentGrade >= m_TargetGrade)
                    {
                        cbUSBDBitOut(0, DIO_PORTA, GRCHG_IN, 0);
                        cbUSBDBitOut(0, DIO_PORTA, GRDIR_IN, 0);
                        m_GradeState = GRADE_STATE.Stopped;
                    }
                }
                else if (m_GradeState == GRADE_STATE.DecGrade)
                {
                    if (m_CurrentGrade <= m_TargetGrade)
                    {
                        cbUSBDBitOut(0, DIO_PORTA, GRCHG_IN, 0);
                        cbUSBDBitOut(0, DIO_PORTA, GRDIR_IN, 0);
                        m_GradeState = GRADE_STATE.Stopped;
                    }
                }
            }
        }
        /// <summary>
        /// Runs five passes of about 22 ms each, roughly 110 ms in total, with the grade motor
        /// released. The watchdog keeps pulsing and speed keeps being tracked meanwhile. It runs
        /// inside CheckCommandInputs' lock, so other threads calling the public methods block for
        /// that time. The nested locks in DoSpeedLogic and SetStatus work because C# locks are
        /// reentrant on the same thread.
        /// </summary>
        private void WaitForGradeChange()
        {
            for (int i = 0; i < 5; i++)
            {
                ToggleWatchDog();
                SampleInputs();
                DoSpeedLogic();
                System.Threading.Thread.Sleep(20);
            }
        }
        /// <summary>
        /// Handles the flags in a fixed order: start, speed up, speed down, grade up, grade down,
        /// belt stop, full stop. Later blocks override earlier ones in the same pass. For example,
        /// SetSpeed on a stopped belt raises both start and increase, so one pass sets START_IN,
        /// then SPINC_IN, and leaves IncSpeed.
        /// </summary>
        private void CheckCommandInputs()
        {
            lock (this.thisLock)
            {
                if (m_StartTreadmill)
                {
                    // Releases STOP_IN before asserting START_IN.
                    cbUSBDBitOut(0, DIO_PORTA, STOP_IN, 0);
                    cbUSBDBitOut(0, DIO_PORTA, START_IN, 1);
                    m_SpeedState = SPEED_STATE.Running;
                    m_StartTreadmill = false;
                    
                }
                if (m_SetSpeedIncrease)
                {
                    // Clears the opposite line first, so the speed-up and speed-down lines are
                    // never set together.
                    cbUSBDBitOut(0, DIO_PORTA, SPDEC_IN, 0);
                    cbUSBDBitOut(0, DIO_PORTA, SPINC_IN, 1);
                    m_SpeedState = SPEED_STATE.IncSpeed;
                    m_SetSpeedIncrease = false;
                }
                if (m_SetSpeedDecrease)
                {
                    cbUSBDBitOut(0, DIO_PORTA, SPINC_IN, 0);
                    cbUSBDBitOut(0, DIO_PORTA, SPDEC_IN, 1);
                    m_SpeedState = SPEED_STATE.DecSpeed;
                    m_SetSpeedDecrease = false;
                }
                if (m_SetGradeIncrease)
                {
                    // When reversing direction, grade motion is released and given about 110 ms
                    // before being driven the other way.
                    if (m_GradeState == GRADE_STATE.DecGrade)
                    {
                        cbUSBDBitOut(0, DIO_PORTA, GRCHG_IN, 0);
                        WaitForGradeChange();
                    }                        
                    cbUSBDBitOut(0, DIO_PORTA, GRCHG_IN, 1);
                    cbUSBDBitOut(0, DIO_PORTA, GRDIR_IN, 1);
                    m_GradeState = GRADE_STATE.IncGrade;
                    // Clears both flags, so when both are pending only the increase is applied and
                    // the decrease block below is skipped.
                    m_SetGradeIncrease = false;
                    m_SetGradeDecrease = false;
                }
                if (m_SetGradeDecrease)
                {
                    if (m_GradeState == GRADE_STATE.IncGrade)
                    {
                        cbUSBDBitOut(0, DIO_PORTA, GRCHG_IN, 0);
                        WaitForGradeChange();
                    }
                    cbUSBDBitOut(0, DIO_PORTA, GRCHG_IN, 1);
                    cbUSBDBitOut(0, DIO_PORTA, GRDIR_IN, 0);
                    m_GradeState = GRADE_STATE.DecGrade;
                    m_SetGradeDecrease = false;
                    m_SetGradeIncrease = false;
                }
                // Stops only the belt; the grade lines and grade state are left as they are.
                if (m_StopBeltOnly)
                {
                    m_SpeedState = SPEED_STATE.Stopped;
                    cbUSBDBitOut(0, DIO_PORTA, SPINC_IN, 0);
                    cbUSBDBitOut(0, DIO_PORTA, SPDEC_IN, 0);
                    cbUSBDBitOut(0, DIO_PORTA, START_IN, 0);
                    cbUSBDBitOut(0, DIO_PORTA, STOP_IN, 1);
                    m_StopBeltOnly = false;
                }
                // Runs last, so it overrides anything set earlier in the same pass. GRDIR_IN is
                // not written here.
                if (m_StopTreadmill)
                {
                    cbUSBDBitOut(0, DIO_PORTA, START_IN, 0);
                    cbUSBDBitOut(0, DIO_PORTA, STOP_IN, 1);
                    cbUSBDBitOut(0, DIO_PORTA, GRCHG_IN, 0);
                    cbUSBDBitOut(0, DIO_PORTA, SPINC_IN, 0);
                    cbUSBDBitOut(0, DIO_PORTA, SPDEC_IN, 0);                    
                    m_SpeedState = SPEED_STATE.Stopped;
                    m_GradeState = GRADE_STATE.Stopped;
                    m_StopTreadmill = false;
                }
            }
        }
        /// <summary>
        /// Returns false while Disconnected. The lines change on the worker's next pass, not here.
        /// </summary>
        public override bool StartTreadmill()
        {
            if (Status == TreadmillStatus.Disconnected)
            {
                return false;
            }
            lock (this.thisLock)
            {
                m_StartTreadmill = true;
            }
            return true;
        }
        /// <summary>
        /// Not gated on Status. The flag is acted on at the next pass that reaches
        /// CheckCommandInputs.
        /// </summary>
        public override void StopTreadmill()
        {
            lock (this.thisLock)
            {
                m_StopTreadmill = true;
            }
        }
        /// <summary>
        /// Handles zero as a belt stop and a positive speed on a stopped belt as a start. It then
        /// clamps the speed, stores it as m_SpeedSetting, and raises an increase or decrease
        /// request with a target derived from the measured speed.
        /// </summary>
        public override void SetSpeed(double SpeedInMph)
        {
            if (Status == TreadmillStatus.Disconnected)
            {
                return;
            }
            bool StopBelt;
            lock (this.thisLock)
            {
                if (m_SpeedState == SPEED_STATE.Stopped)
                {
                    if (SpeedInMph > 0)
                    {
                        m_StartTreadmill = true;
                    }
                }
                // Uses m_SpeedState as it is now, so a start still pending from an earlier call is
                // not yet reflected here.
                if (m_SpeedState != SPEED_STATE.Stopped)
                {
                    if (SpeedInMph == 0)
                    {
                        m_StopBeltOnly = true;
                    }    
                }
                if (SpeedInMph > 0)
                {
                    m_StopBeltOnly = false;
                }
                // Copies the flag inside the lock so the check below does not read shared state
                // unlocked.
                StopBelt = m_StopBeltOnly;
            }
            if (StopBelt == true)
            {
                m_SpeedSetting = 0;
                return;
            }

            // Compares before clamping. So a repeated request above MaxSpeed, such as 20 with a
            // stored setting of 10, is computed again each time.
            if (SpeedInMph == m_SpeedSetting)
            {
                return;
            }
            if (SpeedInMph < MinSpeed)
            {
                SpeedInMph = MinSpeed;                
            }
            if (SpeedInMph > MaxSpeed)
            {
                SpeedInMph = MaxSpeed;
            }  

            lock (this.thisLock)
            {               
                m_SpeedSetting = SpeedInMph;
                // For example, with current 2.0: setting 3.0 gives target 2.85, and setting 2.1 is
                // within 0.15, so the target is 2.1. If the setting exactly equals the measured
                // speed, no request is raised.
                if (m_SpeedSetting > m_CurrentSpeed)
                {
                    if (m_SpeedSetting < m_CurrentSpeed + SPEED_INCREASE_THRESHOLD)
                    {
                        m_TargetSpeed = m_SpeedSetting;
                    }
                    else
                    {
                        m_TargetSpeed = m_SpeedSetting - SPEED_INCREASE_THRESHOLD;
                    }
                    if (m_TargetSpeed < MinSpeed)
                    {
                        m_TargetSpeed = MinSpeed;
                    }
                    m_SetSpeedIncrease = true;
                }
                else if (m_SpeedSetting < m_CurrentSpeed)
                {
                    if (m_SpeedSetting > m_CurrentSpeed - SPEED_DECREASE_THRESHOLD)
                    {
                        m_TargetSpeed = m_SpeedSetting;
                    }
                    else
                    {
                        m_TargetSpeed = m_SpeedSetting + SPEED_DECREASE_THRESHOLD;
                    }
                    if (m_TargetSpeed > MaxSpeed)
                    {
                        m_TargetSpeed = MaxSpeed;
                    }
                    m_SetSpeedDecrease = true;
                }
            }
        }
        /// <summary>
        /// Clamps the grade to 0..MaxGrade. Unlike SetSpeed, it has no repeat check, so every call
        /// recomputes the target from the measured grade.
        /// </summary>
        public override void SetGrade(double GradeInPercent)
        {
            if (Status == TreadmillStatus.Disconnected)
            {
                return;
            }
            if (GradeInPercent < 0)
            {
                GradeInPercent = 0;
            }
            if (GradeInPercent > MaxGrade)
            {
                GradeInPercent = MaxGrade;
            }

            lock (this.thisLock)
            {
                m_GradeSetting = GradeInPercent;
                // For example, with current 5.0: setting 8.0 gives target 7.8, and setting 5.1
                // gives 5.1. A setting of 2.0 takes the decrease branch with target 2.2.
                if (m_GradeSetting > m_CurrentGrade)
                {
                    if (m_GradeSetting < (m_CurrentGrade + GRADE_INCREASE_THRESHOLD))
                    {
                        m_TargetGrade = m_GradeSetting;
                    }
                    else
                    {
                        m_TargetGrade = m_GradeSetting - GRADE_INCREASE_THRESHOLD;
                    }
                    if (m_TargetGrade < 0)
                    {
                        m_TargetGrade = 0;
                    }
                    m_SetGradeIncrease = true;
                }
                else if (m_GradeSetting < m_CurrentGrade)
                {
                    if (m_GradeSetting > (m_CurrentGrade - GRADE_DECREASE_THRESHOLD))
                    {
                        m_TargetGrade = m_GradeSetting;
                    }
                    else
                    {
                        m_TargetGrade = m_GradeSetting + GRADE_DECREASE_THRESHOLD;
                    }
                    if (m_TargetGrade > MaxGrade)
                    {
                        m_TargetGrade = MaxGrade;
                    }
                    m_SetGradeDecrease = true;
                }
            }            
        }
    }
}
