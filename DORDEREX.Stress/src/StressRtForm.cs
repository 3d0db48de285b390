/*
 * Builds and lays out the real-time stress test window, and holds the state that the rest of the
 * class works on during a test. The constructor stores the patient, configuration and
 * stress-interface objects, then reads the screen DPI into a Scaling object. It then places every
 * control, font and chart by passing fixed x,y positions through that Scaling object. It also
 * wires the freeze panel, exercise-device control and keyboard hook to this form's handlers, and
 * allocates separate high-pass and low-pass filter objects for eight channels. Order matters:
 * Scaling's Dpi is set before any scaling call, and the fonts exist before ScaleChartControl
 * assigns m_ChartFont to each chart.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Text;
using System.Threading;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
    // Summary description for StressRtForm.
    internal partial class StressRtForm : System.Windows.Forms.Form
    {

        #region Constructor


        /// <summary>
        /// Builds the whole window in one pass. Iqm must not be null, because its DemoVersion is
        /// read with no check. FullDisclFile may be null. The fonts, filter arrays and event wiring
        /// are all created here, so nothing else in the class may rely on them before construction
        /// ends.
        /// </summary>
        public StressRtForm(PatientData PatDat, StressConfig StrsConfig, CommonConfig ComConf, string FullDisclFile, IQmarkStress Iqm)
        {
            m_PatientData = PatDat;
            m_StressConfig = StrsConfig;
            m_CommonConfig = ComConf;
            m_IQmarkStress = Iqm;
            m_InContinuousPrint = false;
            m_PagesToPrint = 0;

            // Loads the named string table from this assembly. It is used further down to caption
            // the chest-lead and limb-lead tab pages.
            m_RM = new System.Resources.ResourceManager("DORDEREX.Stress.SyroNiaStrings", typeof(StressRtForm).Assembly);            // Resource manager
            // Overwrites the field's default of true, so the demo flag follows the stress
            // interface from here on.
            m_IsDemoMode = m_IQmarkStress.DemoVersion;

            // With no full-disclosure file the field stays null; otherwise the path is kept
            // exactly as passed in.
            if (FullDisclFile == null)
            {
                m_strFullDisclosureFile = null;
            }
            else
            {
                m_strFullDisclosureFile = FullDisclFile;
            }

            m_Scaling = new Scaling();

            // CreateGraphics needs a window handle, so this forces the handle to be created before
            // InitializeComponent. The Graphics object is disposed at once because only its
            // vertical DPI is wanted.
            Graphics g = CreateGraphics();
            float DPI = g.DpiY;
            g.Dispose();
            g = null;

            // Every ScaleControl, ScaleFontHeight, ScaleX and ScaleY call below comes after this
            // assignment. Keep it ahead of all layout code so that each call sees the measured
            // DPI.
            m_Scaling.Dpi = DPI;

            // The freeze panel is built in code rather than by the designer. It is added to
            // Controls hidden, and reports back only through the two events wired below.
            m_FreezeCtrl = new FreezeCtrl();
            m_FreezeCtrl.Visible = false;
            this.Controls.Add(m_FreezeCtrl);
            // The 540,78 pair is the same kind of unscaled position that ScaleChartControl
            // converts with ScaleX and ScaleY.
            m_Scaling.ScaleControl(m_FreezeCtrl, 540, 78);

            // Hiding the panel and asking to save or print from it are both routed back to this
            // form.
            m_FreezeCtrl.HideEvent += new System.EventHandler(this.FreezeCtrl_HideEvent);
            m_FreezeCtrl.SavePrintEvent += new System.EventHandler(this.FreezeCtrl_SavePrintEvent);

            //This call is required by the Windows Form Designer.
            InitializeComponent();
            // Set the position of the main window to the upper left corner
            this.Location = new System.Drawing.Point(0, 0);

            // The fonts are created after Dpi is known so that ScaleFontHeight can convert the 9
            // and 8.25 heights. The bold font is for the main buttons, the regular one for the
            // bottom strip, and the plain one for the charts.
            m_ButtonFont = new Font("Arial", m_Scaling.ScaleFontHeight(9.0f), FontStyle.Bold);
            m_SmallButtonFont = new Font("Arial", m_Scaling.ScaleFontHeight(8.25f), FontStyle.Regular);
            m_ChartFont = new Font("Arial", m_Scaling.ScaleFontHeight(8.25f));

            // The window takes the size reported by Scaling instead of the designer's size, so it
            // fills that resolution from the (0,0) location set above.
            this.Width = m_Scaling.XRes;
            this.Height = m_Scaling.YRes;

            // The three stage buttons share row 636 and are spaced 108 units apart: 708, 816, 924.
            m_Scaling.ScaleControl(StageDown, 708, 636, m_ButtonFont);
            m_Scaling.ScaleControl(StageHold, 816, 636, m_ButtonFont);
            m_Scaling.ScaleControl(StageUp, 924, 636, m_ButtonFont);

            // The next eight buttons form a four-by-two grid. The columns are 708, 786, 864 and
            // 942 (78 units apart), and the rows are 672 and 708.
            m_Scaling.ScaleControl(EnterBp, 708, 672, m_ButtonFont);
            m_Scaling.ScaleControl(Print, 786, 672, m_ButtonFont);
            m_Scaling.ScaleControl(RestingEcg, 864, 672, m_ButtonFont);
            m_Scaling.ScaleControl(Settings, 942, 672, m_ButtonFont);

            m_Scaling.ScaleControl(SaveEcg, 708, 708, m_ButtonFont);
            m_Scaling.ScaleControl(Freeze, 786, 708, m_ButtonFont);
            m_Scaling.ScaleControl(AdjustST, 864, 708, m_ButtonFont);
            m_Scaling.ScaleControl(ExitButton, 942, 708, m_ButtonFont);

            // The protocol caption and its value sit on row 612, just above the stage buttons.
            m_Scaling.ScaleControl(ProtocolLabel, 712, 612, m_ButtonFont);
            m_Scaling.ScaleControl(Protocol, 786, 612, m_ButtonFont);

            // The message line at 584 and the device control at 612 share the left edge at x 540
            // with the freeze panel and the charts.
            m_Scaling.ScaleControl(MessageDisplay, 540, 584, m_ButtonFont);
            m_Scaling.ScaleControl(ExerDevControl, 540, 612, m_ButtonFont);

            m_Scaling.ScaleControl(TopBar, 2, 4);

            // The real-time ECG view starts at 4,80, below the top bar, and takes the left part of
            // the window up to about x 540.
            m_Scaling.ScaleControl(RtEcgCtrl, 4, 80);

            // The bottom strip sits on rows 720 to 724. It holds the lead group, sweep speed,
            // gain, filter checks, expand button and the instructions button.
            m_Scaling.ScaleControl(LeadGroupCb, 0, 722, m_SmallButtonFont);
            m_Scaling.ScaleControl(SweepSpeed, 106, 720, m_SmallButtonFont);
            m_Scaling.ScaleControl(GainButton, 192, 720, m_SmallButtonFont);
            m_Scaling.ScaleControl(MuscleLabel, 277, 724, m_SmallButtonFont);
            m_Scaling.ScaleControl(MuscleCombo, 320, 722, m_SmallButtonFont);
            // Pulls the combo left only, never right, so that it starts right after the label plus
            // both margins. Example: label Left 300, Width 40, right margin 3 and combo left
            // margin 3 give a limit of 346. A combo scaled to 360 moves to 346, while one at 340
            // stays put.
            if (MuscleCombo.Left > (MuscleLabel.Left + MuscleLabel.Width + MuscleLabel.Margin.Right + MuscleCombo.Margin.Left))
                MuscleCombo.Left = MuscleLabel.Left + MuscleLabel.Width + MuscleLabel.Margin.Right + MuscleCombo.Margin.Left;
            m_Scaling.ScaleControl(AcCheck, 376, 724, m_SmallButtonFont);
            m_Scaling.ScaleControl(DriftCheck, 412, 724, m_SmallButtonFont);
            m_Scaling.ScaleControl(ExpandEcg, 454, 720, m_SmallButtonFont);
            m_Scaling.ScaleControl(Inst, 496, 720, m_SmallButtonFont);

            // The label row at y 80 sits above the three charts placed at y 104. The ST lead combo
            // goes between the level label at 700 and the slope label at 808.
            m_Scaling.ScaleControl(HeartRateLabel, 540, 80, m_ChartFont);
            m_Scaling.ScaleControl(StLevelLabel, 700, 80, m_ChartFont);
            m_Scaling.ScaleControl(StSlopeLabel, 808, 80, m_ChartFont);
            m_Scaling.ScaleControl(StLeadCombo, 752, 80, m_ChartFont);
            m_Scaling.ScaleControl(BpLabel, 860, 80, m_ChartFont);

            // The average-beat tab control is anchored at 540,220. The beat displays below use
            // offsets within their parent rather than window positions, since a Location in
            // Windows Forms is relative to the parent control.
            m_Scaling.ScaleControl(AvgBeatTabCtrl, 540, 220);
            // The first six displays form a three-by-two grid, with columns at 0, 155 and 310 and
            // rows at 0 and 164.
            m_Scaling.ScaleControl(AvgBeat1, 0, 0);
            m_Scaling.ScaleControl(AvgBeat2, 155, 0);
            m_Scaling.ScaleControl(AvgBeat3, 310, 0);
            m_Scaling.ScaleControl(AvgBeat4, 0, 164);
            m_Scaling.ScaleControl(AvgBeat5, 155, 164);
            m_Scaling.ScaleControl(AvgBeat6, 310, 164);

            // These six reuse exactly the offsets of the first six, so the two groups overlap
            // unless they have different parents.
            m_Scaling.ScaleControl(AvgBeat7, 0, 0);
            m_Scaling.ScaleControl(AvgBeat8, 155, 0);
            m_Scaling.ScaleControl(AvgBeat9, 310, 0);
            m_Scaling.ScaleControl(AvgBeat10, 0, 164);
            m_Scaling.ScaleControl(AvgBeat11, 155, 164);
            m_Scaling.ScaleControl(AvgBeat12, 310, 164);

            m_Scaling.ScaleControl(ExpAvgBeatDisplay, 0, 0);
            // The enhanced beat display is placed at a window position, 854,264, not in the grid.
            m_Scaling.ScaleControl(AvgBeat0, 854, 264);

            // The heart-rate, ST and blood-pressure charts are 160 units apart on x: 540, 700,
            // 860. Each gets a plot area of 150 by 105.
            ScaleChartControl(HrChart, 540, 104, 150, 105);
            ScaleChartControl(StChart, 700, 104, 150, 105);
            ScaleChartControl(BpChart, 860, 104, 150, 105);

            // Twelve slots are allocated here, but every entry starts null.
            m_AvgDisplays = new AvgBeatDisplay[12];
            ChestLeadPage.Text = m_RM.GetString("ChestLeads");
            LimbLeadPage.Text = m_RM.GetString("LimbLeads");

            // Routes the device control's start, stop, speed and grade requests to this form's
            // handlers.
            ExerDevControl.StartTreadmill += new System.EventHandler(this.OnStartTreadmill);
            ExerDevControl.StopTreadmill += new System.EventHandler(this.OnStopTreadmill);
            ExerDevControl.SlowerIncrement += new System.EventHandler(this.OnSlowerIncrement);
            ExerDevControl.FasterIncrement += new System.EventHandler(this.OnFasterIncrement);
            ExerDevControl.LowerIncrement += new System.EventHandler(this.OnLowerIncrement);
            ExerDevControl.HigherIncrement += new System.EventHandler(this.OnHigherIncrement);

            // One state entry per key. The sizes come from NUM_FUNCTION_KEYS (11) and
            // NUM_ALT_ALPHA_KEYS (7).
            m_FunctionKeyStates = new FunctionKeyState[NUM_FUNCTION_KEYS];

            m_AltAlphaStates = new FunctionKeyState[NUM_ALT_ALPHA_KEYS];

            // A thread-local keyboard hook. Its callbacks arrive through HookInvoked, so keys
            // reach HookHandler before normal control handling.
            m_WinHook = new LocalWindowsHook(HookType.WH_KEYBOARD);
            m_WinHook.HookInvoked += new LocalWindowsHook.HookEventHandler(this.HookHandler);

            // The hook is installed only when DesignMode is false.
            if (DesignMode == false)
                m_WinHook.Install();

            // Runs before the filter arrays exist and before the muscle combo reads
            // m_MuscleFilter. The combo therefore shows whatever value the filter holds after this
            // call.
            SetupForProfile();

            // setup the lead arrays
            m_HpFilters = new FirFilter[8];
            // Each filter array has eight slots, one per channel index. The sample array holds two
            // entries.
            m_HpFilters2 = new FirFilter[8];
            m_LpFilters40BH = new IIR40BHFilter[8];
            m_LpFilters32Hanning = new IIR32HanningFilter[8];
            m_LpFilters285 = new IIR285Filter[8];
            m_EcgSamples = new EcgSample[2];

            int i;
            // Every channel gets its own instance of each filter type, so any state a filter keeps
            // stays per channel.
            for (i = 0; i < 8; i++)
            {
                // All sixteen FIR filters receive the same coefficient array by reference. Field
                // initializers run before the constructor body, so m_HpCoefs is already filled at
                // this point.
                m_HpFilters[i] = new FirFilter(ref m_HpCoefs);
                m_HpFilters2[i] = new FirFilter(ref m_HpCoefs);
                m_LpFilters285[i] = new IIR285Filter();
                m_LpFilters40BH[i] = new IIR40BHFilter();
                m_LpFilters32Hanning[i] = new IIR32HanningFilter();
            }

            // The item order Off, TwentyHz, FortyHz must match the integer values of MuscleFilter.
            // Otherwise the SelectedIndex set below shows the wrong choice.
            String[] sa = new String[3];                        // dynamically create a string array of the appropriate size
            sa[0] = GenFunc.LoadString("Off");
            sa[1] = GenFunc.LoadString("TwentyHz");
            sa[2] = GenFunc.LoadString("FortyHz");
            MuscleCombo.Items.AddRange(sa);
            // With the default FortyHzFilter this selects whichever item sits at that enum's
            // integer value. A value of 3 or more would be out of range for the three items.
            MuscleCombo.SelectedIndex = (int)m_MuscleFilter;
            // Drift filtering starts switched on.
            DriftCheck.Checked = true;

            // Sets the first prompt, then enables or disables buttons for the starting phase. This
            // must happen after InitializeComponent has created the buttons.
            SetUserPrompt(GenFunc.LoadString("HookupPressF4"));
            SetupButtonsForCurrentPhase();

            // The instructions button gets a fixed tooltip. UpdateToolTip then handles the others.
            toolTip1.SetToolTip(this.Inst, GenFunc.LoadString("ToolTipInstBtn"));
            UpdateToolTip();

        }       // end Constructor
        #endregion Constructor


        #region Private Constants


        /// <summary>
        /// 6000 seconds is 100 minutes.
        /// </summary>
        private const int MAX_STORED_SECONDS = 6000;
        private const int BP_TIMEOUT_INTERVAL = 90;         // seconds before displaying reminder for the next BP

        /// <summary>
        /// The speed range is 0 to 12 mph in 0.1 steps, which is 120 steps from stop to maximum.
        /// </summary>
        private const double MIN_SPEED = 0;                 // minimum speed in mph
        private const double MAX_SPEED_MPH = 12;            // maximum speed in mph
        private const double SPEED_STEP = 0.1;              // used when stepping the speed up and down
        /// <summary>
        /// The grade range is 0 to 25 percent in 0.5 steps, which is 50 steps.
        /// </summary>
        private const double GRADE_STEP = 0.5;              // and the grade 1/2%
        private const double MAX_GRADE = 25;                // maximum grade 25%

        /// <summary>
        /// 500 watts in steps of 5 is 100 steps.
        /// </summary>
        private const int WATTS_STEP = 5;
        private const int MAX_WATTS = 500;

        /// <summary>
        /// A dose of 100 in steps of 1 is 100 steps.
        /// </summary>
        private const double DOSE_STEP = 1;
        private const double MAX_DOSE = 100;

        private const int NUM_FUNCTION_KEYS = 11;
        private const int NUM_ALT_ALPHA_KEYS = 7;

        /// <summary>
        /// Seconds that the save and print buttons stay disabled after use. They are counted with
        /// m_SaveEcgDisabledTime and m_PrintEcgDisabledTime.
        /// </summary>
        private const int SAVE_ECG_BUTTON_DISABLE_TIME = 5; // seconds
        private const int PRINT_ECG_BUTTON_DISABLE_TIME = 5;

        /// <summary>
        /// These repeat the values of GRADE_STEP and SPEED_STEP. WattsIncrement is 1, whereas
        /// WATTS_STEP is 5.
        /// </summary>
        private const double GradeIncrement = 0.5;
        private const double SpeedIncrement = 0.1;
        private const int WattsIncrement = 1;
        #endregion Private Constants

        #region Private Members

        private PatientData m_PatientData;
        private StressConfig m_StressConfig;
        private CommonConfig m_CommonConfig;
        /// <summary>
        /// Null when the constructor receives no full-disclosure file.
        /// </summary>
        private string m_strFullDisclosureFile;

        private IQmarkStress m_IQmarkStress;

        /// <summary>
        /// Created once in the constructor and given the screen DPI. All layout and font sizes
        /// derive from it.
        /// </summary>
        private Scaling m_Scaling;
        private Font m_ButtonFont;
        private Font m_SmallButtonFont;
        private Font m_ChartFont;

        private StressProfile m_CurrentProfile;

        private RtSerialThd m_RtSerialThd;
        private ThdBase m_ThdBase;
        private System.Resources.ResourceManager m_RM;  // Resource manager

        /// <summary>
        /// One shared lock object for this form. Handlers that lock it run one at a time.
        /// </summary>
        private object thisLock = new Object();          // for locking resources around event handlers

        private RT_SWEEP_SPEED m_SweepSpeed = RT_SWEEP_SPEED.NORMAL_25;
        private ECG_GAIN m_Gain = ECG_GAIN.STANDARD;

        /// <summary>
        /// Phase time and stage time are kept apart: phase time runs for the whole phase, while
        /// stage time restarts at 0 for each protocol stage.
        /// </summary>
        private int m_PhaseSeconds; // Elapsed time in seconds spent in current phase.

        private PhaseType m_CurrentPhase;

        private int m_StageSeconds; // Elapsed time in seconds for the current stage.
                                    // If the stage is presented by a protocol (e.g.
                                    // Bruce), it will start at 0 for each stage.

        private bool m_StageDisplayEnabled;
        /// <summary>
        /// Only meaningful while m_StageDisplayEnabled is true.
        /// </summary>
        private int m_StageDuration; // duration of the current stage in seconds if displayed
        private bool m_StageIsCooldown;

        private ProtocolSettings m_CurProtocol;
        private bool m_RestingEcgButtonIsRecovery;

        /// <summary>
        /// Starts at -1, before any stage number has been assigned.
        /// </summary>
        private int m_CurrentStage = -1; // Current stage number during a test or recovery.
        /// <summary>
        /// Holds the display name of the current stage.
        /// </summary>
        private string m_strStageName = "";                 // "Stage 3" "Recovery 2" etc

        private EcgDeviceStatus m_EcgDeviceStatus = EcgDeviceStatus.Ecg_Connected;
        private bool m_StageHoldInProgress;
        private bool m_ManualMode;
        private TreadmillThd m_TreadmillThd;

        /// <summary>
        /// Counts seconds from the start of sampling. m_StoredSecondIdx is kept separately from it.
        /// </summary>
        private int m_CurrentSecond; // time in seconds since start of sample

        private int m_StoredSecondIdx;

        /// <summary>
        /// The last entered systolic and diastolic values, with the time they were entered.
        /// </summary>
        private int m_SystolicBP;
        private int m_DiastolicBP;
        private int m_BpEnteredTime;

        private bool m_BpFormDisplayed;
        private bool m_EcgModuleReconnected;

        /// <summary>
        /// Sixteen status bits as received from the ECG module.
        /// </summary>
        private short m_CurEcgStatusBits;   // for status bits from ECG module

        private int m_CurrentMets;
        /// <summary>
        /// The speed and grade fields are doubles so they can hold the 0.1 and 0.5 steps above.
        /// </summary>
        private double m_CurSpeed;
        private double m_CurGrade;
        private int m_CurWatts;
        private int m_CurRPM;
        private double m_CurDose;
        private bool m_TreadmillStopped;

        private LocalWindowsHook m_WinHook;

        private FunctionKeyState[] m_FunctionKeyStates;
        private FunctionKeyState[] m_AltAlphaStates;

        private RtBpChart m_RtBpChart;
        private RtStChart m_RtStChart;
        private RtHrChart m_RtHrChart;

        /// <summary>
        /// The most recent values plotted on the heart-rate and ST trends.
        /// </summary>
        private double m_LastHrValue;
        private double m_LastStSlope;
        private double m_LastStLevel;
        private int m_TargetHeartRate;
        private int m_TargetMets;
        private StressReport m_StressReport;
        private AvgBeat m_AvgBeat;
        private bool m_EnableAvgBeatUpdate = true;
        private RtEcgProc m_RtEcgProc;

        /// <summary>
        /// The initial index of the lead used for the ST trend. It is a plain index, not a lead
        /// name.
        /// </summary>
        private int m_StTrendLeadIdx = 10;

        private bool m_RefPtsChanged;
        /// <summary>
        /// 16-bit offsets for the reference points, with m_RefPtsChanged flagging that they have
        /// been moved.
        /// </summary>
        private Int16 m_IsoPtOffset;
        private Int16 m_JPtOffset;
        private Int16 m_PagesNumber = 1;                    // modified 6/28/2006 for 2 kinds of Capsule Reprts CCN36260
        private int m_InstDisabledCount;
        private RestingEcgThd m_RestingEcgThd;
        /// <summary>
        /// The same twelve-slot array allocated in the constructor.
        /// </summary>
        private AvgBeatDisplay[] m_AvgDisplays;
        private bool m_ProcessEcg;
        private bool m_InContinuousPrint;
        private int m_PagesToPrint;
        private RtPrintingThd m_RtPrintingThd;

        private AutoBpThd m_AutoBpThd;

        /// <summary>
        /// The status and error strings start empty rather than null, so they can be joined or
        /// compared without null checks.
        /// </summary>
        private string m_strSerialPortError = "";
        private string m_strDeviceTypeError = "";
        private string m_strModuleNotResponding = "";
        private string m_strLeadOffMessage = "";
        private string m_strTestTimeTooLong = "";
        private string m_strLowBattery = "";
        private string m_strThreadWdAlert = "";
        private string m_strUserPrompt = "";
        private string m_strPrintingStatus = "";
        private string m_strPrinterError = "";
        /// <summary>
        /// Three sweep-speed captions and three gain captions, with the defaults NORMAL_25 and
        /// STANDARD.
        /// </summary>
        private string[] m_strSweepSpeedLabels = new string[] { "12.5 mm/sec.", "25 mm/sec.", "50 mm/sec." };
        private string[] m_strGainLabels = new string[] { "Gain 1/2X", "Gain 1X", "Gain 2X" };
        /// <summary>
        /// Both times are taken when the form object is created, not when sampling actually starts.
        /// </summary>
        private DateTime m_LastSerialPortRetryTime = DateTime.Now;
        private DateTime m_SamplingStartedTime = DateTime.Now;
        /// <summary>
        /// The initial phase name.
        /// </summary>
        private string m_strPhaseName = "HookupRt";

        #endregion Private Members


        #region Private Controls


        private System.Windows.Forms.Button ExitButton;
        private System.Windows.Forms.Button RestingEcg;
        private System.Windows.Forms.Button Settings;
        private System.Windows.Forms.Button AdjustST;
        private System.Windows.Forms.Button Freeze;
        private System.Windows.Forms.Button Print;
        private System.Windows.Forms.Button SaveEcg;
        private System.Windows.Forms.Button EnterBp;
        private System.Windows.Forms.Button StageDown;
        private System.Windows.Forms.Button StageHold;
        private System.Windows.Forms.Button StageUp;
        private System.Windows.Forms.Label ProtocolLabel;
        private System.Windows.Forms.Label Protocol;
        private System.Windows.Forms.Label MessageDisplay;

        private DORDEREX.Stress.DevControl ExerDevControl;
        private DORDEREX.Stress.TopBarControl TopBar;
        private DORDEREX.Stress.RtEcgControl RtEcgCtrl;
        private DORDEREX.Stress.ExpAvgBeatDisplay ExpAvgBeatDisplay;

        private System.Windows.Forms.ComboBox LeadGroupCb;
        private System.Windows.Forms.Button SweepSpeed;
        private System.Windows.Forms.Button GainButton;
        /// <summary>
        /// Two designer timers, one at a one-second interval and one at ten seconds.
        /// </summary>
        private System.Windows.Forms.Timer OneSecondTimer;

        private System.Windows.Forms.TabControl AvgBeatTabCtrl;
        private System.Windows.Forms.TabPage ChestLeadPage;
        private System.Windows.Forms.TabPage LimbLeadPage;
        private DORDEREX.Stress.AvgBeatDisplay AvgBeat1;
        private DORDEREX.Stress.AvgBeatDisplay AvgBeat2;
        private DORDEREX.Stress.AvgBeatDisplay AvgBeat3;
        private DORDEREX.Stress.AvgBeatDisplay AvgBeat4;
        private DORDEREX.Stress.AvgBeatDisplay AvgBeat5;
        private DORDEREX.Stress.AvgBeatDisplay AvgBeat6;
        private DORDEREX.Stress.AvgBeatDisplay AvgBeat7;
        private DORDEREX.Stress.AvgBeatDisplay AvgBeat8;
        private DORDEREX.Stress.AvgBeatDisplay AvgBeat9;
        private DORDEREX.Stress.AvgBeatDisplay AvgBeat10;
        private DORDEREX.Stress.AvgBeatDisplay AvgBeat11;
        private DORDEREX.Stress.AvgBeatDisplay AvgBeat12;
        private AxAUTODETECTXLib.AxAutoDetectX AutoDetectX;

        #region Charts
        /// <summary>
        /// The three trend charts. Their size and plot area are set by ScaleChartControl.
        /// </summary>
        private C1.Win.C1Chart.C1Chart HrChart;
        private C1.Win.C1Chart.C1Chart StChart;
        private C1.Win.C1Chart.C1Chart BpChart;
        #endregion Charts

        private System.Windows.Forms.Label HeartRateLabel;
        private System.Windows.Forms.Label StLevelLabel;
        private System.Windows.Forms.Label StSlopeLabel;
        private System.Windows.Forms.ComboBox StLeadCombo;
        private System.Windows.Forms.Label BpLabel;
        private System.Windows.Forms.TabPage ExpandedBeatPage;

        private System.Windows.Forms.CheckBox AcCheck;
        private System.Windows.Forms.CheckBox DriftCheck;

        private System.Windows.Forms.Button Inst;

        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.Timer TenSecondTimer;
        private System.Windows.Forms.ComboBox MuscleCombo;
        private System.Windows.Forms.Label MuscleLabel;

        private FreezeCtrl m_FreezeCtrl;
        private bool m_GradualStopInProgress;
        private int m_CurGradualStep;
        private System.Windows.Forms.Button ExpandEcg;
        private DORDEREX.Stress.EnhAvgBeatDisplay AvgBeat0;
        private System.Windows.Forms.ToolTip toolTip1;
        private bool m_IsExpanded;
        /// <summary>
        /// The default of true is replaced in the constructor by the stress interface's
        /// DemoVersion.
        /// </summary>
        private bool m_IsDemoMode = true;                   // if true then demo features are enabled
        private bool m_EcgModuleWasResponding;
        private LeadOffDetect m_LeadOffDetect;
        private bool m_EcgErrorsCleared;
        private int m_SaveEcgDisabledTime;
        private int m_PrintEcgDisabledTime;

        /// <summary>
        /// The default 40 Hz setting drives the muscle combo's initial selection.
        /// </summary>
        private MuscleFilter m_MuscleFilter = MuscleFilter.FortyHzFilter;

        /// <summary>
        /// The first stage of the high-pass pair. It is built from the same coefficients as the
        /// second.
        /// </summary>
        private FirFilter[] m_HpFilters;                    // filter objects for high pass
        private FirFilter[] m_HpFilters2;                   // second high pass removes baseline wander
                                                            // also filter objects for low pass

        private IIR40BHFilter[] m_LpFilters40BH;
        /// <summary>
        /// Three kinds of low-pass filter, eight of each, all allocated in the constructor.
        /// </summary>
        private IIR285Filter[] m_LpFilters285;
        private IIR32HanningFilter[] m_LpFilters32Hanning;
        private EcgSample[] m_EcgSamples;                   // an array holding the unfiltered and then HP and LP filtered values depending on the flag

        // high pass filter coefficients
        private double[] m_HpCoefs = new double[] {
            -0.0014597921, -0.001465632, -0.001471461, -0.0014772789, -0.0014830855, -0.0014888808, -0.0014946646, -0.0015004367,
            -0.0015061971, -0.0015119456, -0.0015176821, -0.0015234065, -0.0015291185, -0.0015348182, -0.0015405053, -0.0015461797,
            -0.0015518414, -0.0015574901, -0.0015631258, -0.0015687482, -0.0015743574, -0.0015799531, -0.0015855352, -0.0015911036,
            -0.0015966582, -0.0016021989, -0.0016077255, -0.0016132378, -0.0016187358, -0.0016242194, -0.0016296883, -0.0016351426,
            -0.001640582, -0.0016460064, -0.0016514158, -0.0016568099, -0.0016621887, -0.0016675521, -0.0016728998, -0.0016782318,
            -0.001683548, -0.0016888483, -0.0016941324, -0.0016994004, -0.001704652, -0.0017098872, -0.0017151058, -0.0017203078,
            -0.0017254929, -0.0017306611, -0.0017358123, -0.0017409462, -0.0017460629, -0.0017511622, -0.001756244, -0.0017613081,
            -0.0017663545, -0.001771383, -0.0017763935, -0.0017813859, -0.00178636, -0.0017913158, -0.0017962532, -0.001801172,
            -0.0018060721, -0.0018109534, -0.0018158158, -0.0018206591, -0.0018254833, -0.0018302883, -0.0018350739, -0.00183984,
            -0.0018445865, -0.0018493133, -0.0018540203, -0.0018587074, -0.0018633745, -0.0018680214, -0.001872648, -0.0018772543,
            -0.0018818402, -0.0018864054, -0.00189095, -0.0018954738, -0.0018999767, -0.0019044586, -0.0019089195, -0.001913359,
            -0.0019177773, -0.0019221742, -0.0019265495, -0.0019309033, -0.0019352353, -0.0019395454, -0.0019438337, -0.0019480999,
            -0.001952344, -0.0019565658, -0.0019607653, -0.0019649424, -0.001969097, -0.0019732289, -0.0019773382, -0.0019814246,
            -0.001985488, -0.0019895285, -0.0019935459, -0.00199754, -0.0020015109, -0.0020054584, -0.0020093824, -0.0020132828,
            -0.0020171596, -0.0020210126, -0.0020248417, -0.0020286469, -0.0020324281, -0.0020361851, -0.002039918, -0.0020436265,
            -0.0020473107, -0.0020509704, -0.0020546055, -0.002058216, -0.0020618017, -0.0020653626, -0.0020688987, -0.0020724097,
            -0.0020758957, -0.0020793565, -0.0020827921, -0.0020862024, -0.0020895873, -0.0020929467, -0.0020962805, -0.0020995887,
            -0.0021028712, -0.002106128, -0.0021093588, -0.0021125637, -0.0021157426, -0.0021188953, -0.0021220219, -0.0021251223,
            -0.0021281963, -0.002131244, -0.0021342651, -0.0021372598, -0.0021402278, -0.0021431692, -0.0021460838, -0.0021489715,
            -0.0021518324, -0.0021546663, -0.0021574732, -0.0021602531, -0.0021630057, -0.0021657311, -0.0021684293, -0.0021711001,
            -0.0021737434, -0.0021763593, -0.0021789477, -0.0021815084, -0.0021840415, -0.0021865469, -0.0021890245, -0.0021914742,
            -0.002193896, -0.0021962899, -0.0021986557, -0.0022009935, -0.0022033031, -0.0022055846, -0.0022078378, -0.0022100627,
            -0.0022122593, -0.0022144275, -0.0022165672, -0.0022186784, -0.0022207611, -0.0022228151, -0.0022248405, -0.0022268372,
            -0.0022288052, -0.0022307444, -0.0022326547, -0.0022345361, -0.0022363886, -0.0022382121, -0.0022400066, -0.0022417721,
            -0.0022435084, -0.0022452156, -0.0022468936, -0.0022485424, -0.0022501619, -0.002251752, -0.0022533129, -0.0022548443,
            -0.0022563464, -0.002257819, -0.0022592621, -0.0022606756, -0.0022620596, -0.0022634141, -0.0022647389, -0.002266034,
            -0.0022672994, -0.0022685352, -0.0022697411, -0.0022709174, -0.0022720637, -0.0022731803, -0.002274267, -0.0022753238,
            -0.0022763508, -0.0022773477, -0.0022783147, -0.0022792518, -0.0022801588, -0.0022810358, -0.0022818828, -0.0022826996,
            -0.0022834864, -0.0022842431, -0.0022849697, -0.0022856661, -0.0022863324, -0.0022869685, -0.0022875744, -0.0022881501,
            -0.0022886955, -0.0022892108, -0.0022896958, -0.0022901505, -0.002290575, -0.0022909692, -0.0022913331, -0.0022916667,
            -0.00229197, -0.002292243, -0.0022924857, -0.0022926981, -0.0022928801, -0.0022930318, -0.0022931532, -0.0022932442,
            -0.0022933049, 0.49770666, 0.49770666, -0.0022933049, -0.0022932442, -0.0022931532, -0.0022930318, -0.0022928801,
            -0.0022926981, -0.0022924857, -0.002292243, -0.00229197, -0.0022916667, -0.0022913331, -0.0022909692, -0.002290575,
            -0.0022901505, -0.0022896958, -0.0022892108, -0.0022886955, -0.0022881501, -0.0022875744, -0.0022869685, -0.0022863324,
            -0.0022856661, -0.0022849697, -0.0022842431, -0.0022834864, -0.0022826996, -0.0022818828, -0.0022810358, -0.0022801588,
            -0.0022792518, -0.0022783147, -0.0022773477, -0.0022763508, -0.0022753238, -0.002274267, -0.0022731803, -0.0022720637,
            -0.0022709174, -0.0022697411, -0.0022685352, -0.0022672994, -0.002266034, -0.0022647389, -0.0022634141, -0.0022620596,
            -0.0022606756, -0.0022592621, -0.002257819, -0.0022563464, -0.0022548443, -0.0022533129, -0.002251752, -0.0022501619,
            -0.0022485424, -0.0022468936, -0.0022452156, -0.0022435084, -0.0022417721, -0.0022400066, -0.0022382121, -0.0022363886,
            -0.0022345361, -0.0022326547, -0.0022307444, -0.0022288052, -0.0022268372, -0.0022248405, -0.0022228151, -0.0022207611,
            -0.0022186784, -0.0022165672, -0.0022144275, -0.0022122593, -0.0022100627, -0.0022078378, -0.0022055846, -0.0022033031,
            -0.0022009935, -0.0021986557, -0.0021962899, -0.002193896, -0.0021914742, -0.0021890245, -0.0021865469, -0.0021840415,
            -0.0021815084, -0.0021789477, -0.0021763593, -0.0021737434, -0.0021711001, -0.0021684293, -0.0021657311, -0.0021630057,
            -0.0021602531, -0.0021574732, -0.0021546663, -0.0021518324, -0.0021489715, -0.0021460838, -0.0021431692, -0.0021402278,
            -0.0021372598, -0.0021342651, -0.002131244, -0.0021281963, -0.0021251223, -0.0021220219, -0.0021188953, -0.0021157426,
            -0.0021125637, -0.0021093588, -0.002106128, -0.0021028712, -0.0020995887, -0.0020962805, -0.0020929467, -0.0020895873,
            -0.0020862024, -0.0020827921, -0.0020793565, -0.0020758957, -0.0020724097, -0.0020688987, -0.0020653626, -0.0020618017,
            -0.002058216, -0.0020546055, -0.0020509704, -0.0020473107, -0.0020436265, -0.002039918, -0.0020361851, -0.0020324281,
            -0.0020286469, -0.0020248417, -0.0020210126, -0.0020171596, -0.0020132828, -0.0020093824, -0.0020054584, -0.0020015109,
            -0.00199754, -0.0019935459, -0.0019895285, -0.001985488, -0.0019814246, -0.0019773382, -0.0019732289, -0.001969097,
            -0.0019649424, -0.0019607653, -0.0019565658, -0.001952344, -0.0019480999, -0.0019438337, -0.0019395454, -0.0019352353,
            -0.0019309033, -0.0019265495, -0.0019221742, -0.0019177773, -0.001913359, -0.0019089195, -0.0019044586, -0.0018999767,
            -0.0018954738, -0.00189095, -0.0018864054, -0.0018818402, -0.0018772543, -0.001872648, -0.0018680214, -0.0018633745,
            -0.0018587074, -0.0018540203, -0.0018493133, -0.0018445865, -0.00183984, -0.0018350739, -0.0018302883, -0.0018254833,
            -0.0018206591, -0.0018158158, -0.0018109534, -0.0018060721, -0.001801172, -0.0017962532, -0.0017913158, -0.00178636,
            -0.0017813859, -0.0017763935, -0.001771383, -0.0017663545, -0.0017613081, -0.001756244, -0.0017511622, -0.0017460629,
            -0.0017409462, -0.0017358123, -0.0017306611, -0.0017254929, -0.0017203078, -0.0017151058, -0.0017098872, -0.001704652,
            -0.0016994004, -0.0016941324, -0.0016888483, -0.001683548, -0.0016782318, -0.0016728998, -0.0016675521, -0.0016621887,
            -0.0016568099, -0.0016514158, -0.0016460064, -0.001640582, -0.0016351426, -0.0016296883, -0.0016242194, -0.0016187358,
            -0.0016132378, -0.0016077255, -0.0016021989, -0.0015966582, -0.0015911036, -0.0015855352, -0.0015799531, -0.0015743574,
            -0.0015687482, -0.0015631258, -0.0015574901, -0.0015518414, -0.0015461797, -0.0015405053, -0.0015348182, -0.0015291185,
            -0.0015234065, -0.0015176821, -0.0015119456, -0.0015061971, -0.0015004367, -0.0014946646, -0.0014888808, -0.0014830855,
            -0.0014772789, -0.001471461, -0.001465632, -0.0014597921 };

        /// <summary>
        /// The heart rate and ventilation are stored as 16-bit values.
        /// </summary>
        private Int16 m_CurrentHr;                          // current heart rate, one minute average
        private Int16 m_CurrentVePerMin;                    // the most ratest MinuteVentilation calculated during the test

        /// <summary>
        /// A counter for the output-module check, with m_OutputModuleError holding the result.
        /// </summary>
        private int m_CheckStressOutputModule;              // counter to check if the output module is connected
        private bool m_OutputModuleError;
        /// <summary>
        /// Counts consecutive seconds at zero speed.
        /// </summary>
        private int m_SecondsOfZeroSpeed;                   // number of seconds at speed = 0

        /// <summary>
        /// The increment intervals are in seconds and come from the stress configuration. The
        /// matching last-change fields hold phase times, so intervals and phase times are in the
        /// same unit.
        /// </summary>
        private int m_GIncInterval;                         // treadmill increment intervals as supplied call through to dev control
        private int m_SpeedIncInterval;                     // these are set in secs on stress config
        private int m_LastSpeedIncTime;                     // store the phase time for the next change
        private int m_LastGradeIncTime;
        private int m_WattsIncInterval;                     // Increment interval for Watts while cycling in Secs
        private int m_LastWattsIncTime;                     // store the phase time for the next Watts change
        private bool m_TreadmillFormDisplayed;

        #region Laboratory Chart
        private int m_BpRepeatInterval;                     // intervals in seconds between further reminders for Lab reports
        /// <summary>
        /// -1 means no reminder time has been set yet, since real phase times start at 0.
        /// </summary>
        private int m_NextBpPromptTime = -1;               // store prompt time for the next reminder
        private int m_RhythmRepeatInterval;
        /// <summary>
        /// Uses the same -1 rule for the rhythm-strip prompt.
        /// </summary>
        private int m_NextRhythmStripTime = -1;               // store time for next rhythm strip prompt
        private bool m_PrintTimedRhythmStrip;               // true for printing rhythm strip at the prompt

        #endregion Laboratory Chart

        #endregion Private Controls


        #region Private Properties


        /// <summary>
        /// DateTime.MinValue stands for no gradual stop time being recorded.
        /// </summary>
        private DateTime m_GradualStopTime = DateTime.MinValue;   // stepping down grade before pressing STOP
        #endregion Private Properties


        /// <summary>
        /// Positions one trend chart. The outer size is fixed, while ChartWidth and ChartHeight
        /// size only the plot area. It needs m_Scaling and m_ChartFont set first.
        /// </summary>
        private void ScaleChartControl(C1.Win.C1Chart.C1Chart Chart, int XPos, int YPos, int ChartWidth, int ChartHeight)
        {
            // The outer size is always 156 by 112 before scaling, whatever is passed in.
            Chart.Size = new Size(m_Scaling.ScaleX(156), m_Scaling.ScaleY(112));
            Chart.Location = new Point(m_Scaling.ScaleX(XPos), m_Scaling.ScaleY(YPos));
            Chart.Font = m_ChartFont;
            // Scales the plot area's current offset, so calling this twice on one chart scales it
            // twice. For example, if ScaleX doubles values, an area at x 10 moves to 20, then to
            // 40.
            Chart.ChartArea.Location = new Point(m_Scaling.ScaleX(Chart.ChartArea.Location.X), m_Scaling.ScaleY(Chart.ChartArea.Location.Y));
            // The plot area size comes from the parameters (150 by 105 for all three calls), which
            // leaves room inside the 156 by 112 outer chart.
            Chart.ChartArea.Size = new Size(m_Scaling.ScaleX(ChartWidth), m_Scaling.ScaleY(ChartHeight));
        }
    }
}
