namespace DORDEREX.Stress
{
    /// <summary>
    /// None is the only member, so every ergometer value is None.
    /// </summary>
    internal enum ErgometerType { None }
    public enum EstrogenStatus { Unknown, Positive, Negative, NotAvailable };
    internal enum GRID_COLOR { BLACK, RED, GREEN }
    internal enum IQmarkDeviceType { Unknown_Device, PC_ECG_I, IQmark_PC_ECG_II, IQmark_USB_ECG, IQmark_Spirometer }
    internal interface IScrollNotify
    {
        void OnLostCapture();
        void OnVScroll();
    }
    internal enum MuscleFilter { NoFilter, TwentyHzFilter, FortyHzFilter }
    internal enum PhaseType { Uninit = -1, Hookup, PreExercise, Exercise, Recovery }
    public enum PhysicalActivity { Unknown, VeryActive, ModeratelyActive, Sendentary, VerySendentary }
    /// <summary>
    /// Only the two references are copied with the struct. Copies share the same list and table.
    /// </summary>
    internal struct PrintPageParams
    {
        public System.Collections.ArrayList PageNames;
        public System.Collections.Hashtable FirstPageTable;
    }
    internal enum ProtocolType { TreadmillProtocol, RampTreadmillProtocol, ErgometerProtocol, PharmacologicalProtocol }
    internal enum RESTING_ECG_FORMAT
    {
        /// <summary>
        /// 2x6 and 3 lead rhythm strip format
        /// </summary>
        SIX_BY_TWO,
 
        /// <summary>
        /// 12 lead and 3 lead rhythm strip  with default 2 second strip
        /// rhythm lead third line is unused
        /// </summary>
        TWELVE_PLUS_THREE_RHYTHM,

        /// <summary>
        /// 12 lead simultaneous ECG  with rhythm strip on three lines  
        /// 2 second strips
        /// </summary>
        TWELVE_LEAD_SIMULTANEOUS,

        /// <summary>
        /// 12 lead and single rhythm strip  with default 8 second strip
        /// Rhythm lead is on first line of third group, other two lines are unused
        /// </summary>
        TWELVE_PLUS_ONE_RHYTHM
    }
    internal enum RESTING_LEAD_GROUPS { RHYTHM_GROUP_1, RHYTHM_GROUP_2, RHYTHM_GROUP_3, RHYTHM_GROUP_4,
        // all twelve leads of a lead set: CAB_RT_LEADS.CAB_ALL_LEADS and STD_RT_LEADS.STD_ALL_LEADS
        SIX_LEAD = 6, TWELVE_LEAD = 11 }
    internal enum RT_SWEEP_SPEED 
    {
        /// <summary>
        /// 12.5 mm per sec
        /// </summary>
        SLOW_12_5,

        /// <summary>
        /// 25 mm per sec
        /// </summary>
        NORMAL_25,


        /// <summary>
        /// 50 mm per sec
        /// </summary>
        FAST_50
     }

    public enum RestingEcgStatus { Unknown, Normal, Abnormal, NotAvailable };
    internal enum RhythmStripType { Manual, Timed, PreExercise, PeakExercise, Recovery }
    /// <summary>
    /// The first four members take 0 to 3 from their position. The rest are numbered by hand, so
    /// their order here does not set their values. Together they cover 0 to 11 once each. A new
    /// member added after STD_ALL_LEADS with no number would get 12.
    /// </summary>
    internal enum STD_RT_LEADS
    {
        /// <summary>
        /// Leads I, II, aVF, V5
        /// </summary>
        STD_LG_1,
        /// <summary>
        /// Leads I, II, V2, V5
        /// </summary>
        STD_LG_2,
        /// <summary>
        /// Leads aVF, V2, V5
        /// </summary>
        STD_LG_3,
        /// <summary>
        /// Leads II, V1, V5 (Supplemental)
        /// </summary>
        STD_LG_4,

        /// <summary>
        /// Leads I, II, aVF, V2, V4, V6  (Standard rhythm twelve lead display)
        /// </summary>
        STD_I_II_aVF_V2_V4_V6 = 9,

        /// <summary>
        /// Leads I, II, aVF, V4, V5, V6  (TrackMaster rhythm twelve lead display)
        /// </summary>
        STD_I_II_aVF_V4_V5_V6 = 10,

        /// <summary>
        /// Leads aVF, V2, V5
        /// </summary>
        STD_aVF_V2_V5 = 4,
        /// <summary>
        /// Leads II, aVF, V5
        /// </summary>
        STD_II_aVF_V5 = 5,
        /// <summary>
        /// Leads II, V2, V5
        /// </summary>
        STD_II_V2_V5 = 6,
        /// <summary>
        /// Limb leads
        /// </summary>
        STD_LIMB_LEADS = 7,
        /// <summary>
        /// Chest leads
        /// </summary>
        STD_CHEST_LEADS = 8,
        /// <summary>
        /// All 12 leads
        /// </summary>
        STD_ALL_LEADS = 11
    }
    internal enum ST_MEAS_POINT { J_60, J_80, J_HrVariable, J_UserDefined }
    internal delegate void SimpleCallBack();
    /// <summary>
    /// This lists the same four points in the same order as ST_MEAS_POINT, so casting between the
    /// two by number holds only while both orders match.
    /// </summary>
    internal enum StLevelPoint { JPlus60, JPlus80, JPlusHRVariable, JPlusUserDefined }
    /// <summary>
    /// Each lead bit marks one electrode as off. No member uses 0x8000, the sign bit of short, so
    /// every value stays positive.
    /// </summary>
    internal enum StatBits:short
    {
           RA_OFF	= 0x4000,		// 0b0100000000000000
           LA_OFF	= 0x2000,		// 0b0010000000000000
           LL_OFF	= 0x1000,		// 0b0001000000000000
           V1_OFF	= 0x0800,		// 0b0000100000000000
           V2_OFF	= 0x0400,		// 0b0000010000000000
           V3_OFF	= 0x0200,		// 0b0000001000000000
           V4_OFF	= 0x0100,		// 0b0000000100000000
           V5_OFF	= 0x0040,		// 0b0000000001000000
           V6_OFF	= 0x0020,		// 0b0000000000100000
           PACE		= 0x0010,		// 0b0000000000010000
           LOWBAT	= 0x0001,		// 0b0000000000000001
           ST_VCO_MODE	= 0x0080,	// 0b0000000010000000
           ST_BASE_OVER	= 0x0008,	// 0b0000000000001000
           /// <summary>
           /// This equals the OR of the nine lead bits:
           /// 0x4000|0x2000|0x1000|0x0800|0x0400|0x0200|0x0100|0x0040|0x0020 = 0x7F60. PACE and
           /// LOWBAT are left out, so (status &amp; LEADOFF) != 0 means only that some lead is off.
           /// A new lead bit must be added here too.
           /// </summary>
           LEADOFF  = 0x7F60        // 0b0111111101100000  combination of any lead off bit
                                    // used to check if any lead off bit is high.
    }
    /// <summary>
    /// These are single bits, so both can be set at once: 0x03 means manual control with the stage
    /// on hold.
    /// </summary>
    internal enum StatusWordBits
    {
        ManualControl = 0x01,
        StageHold     = 0x02
    }

    /// <summary>
    /// This is a struct, so assigning a row copies its fields. Changing the copy leaves the stored
    /// row as it was.
    /// </summary>
    internal struct SummaryRowData
    {
        public PhaseType Phase;
        public string    PhaseTime;
        public string    Stage;
        public string    StageTime;
        public double      ELParam1;
        public double      ELParam2;
        public double      ELParam3;
        public short     MaxHR;
        public string    MaxBP;
        public short     MaxDpOver100;
        public short     MaxVeOverMin;
        public double      WorstSTLevel;
        public double      SecondWorstSTLevel;
        public double      ThirdWorstSTLevel;
    }
    internal enum TestDataMode { PreTestMode, PostTestMode, ReviewAndEditMode }
    internal enum TestType { Treadmill, Ergometer, Pharmacological }
    internal enum TreadmillStatus { Connected, Disconnected, Com_Port_Error, Communication_Error, Operator_Command_Overflow }
    internal enum TreadmillStopType { RegularStop, GradualStop, StopBelt }
    /// <summary>
    /// None is 0, so a default or unset field means no treadmill.
    /// </summary>
    internal enum TreadmillType { None, Parker_PM_Model, Trackmaster_TMX425, Quinton_Q50, Quinton_Q55, Quinton_Q55XT, Quinton_Q65 }
    /// <summary>
    /// Because TREND_NONE is -1, TREND_HR falls at 0 and the real parameters run 0 to 8. That lets
    /// them work as indexes, with TREND_NONE outside that range.
    /// </summary>
    internal enum TrendParams { TREND_NONE = -1, TREND_HR, TREND_QRS_AMPLITUDE, TREND_ST_LEVEL, TREND_ST_SLOPE, TREND_METS, TREND_SYSTOLIC, TREND_DIASTOLIC, TREND_DP, TREND_VE_COUNT }
}
