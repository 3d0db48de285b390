/*
 * A WinForms dialog that edits a StressProfile across several tab pages, with a list of
 * gradual-stop steps for the recovery phase. The constructor keeps the profile and protocol tables
 * and the profile being edited, caches the metric and standard 12-lead flags, and sets up the
 * gradual-stop columns. It then copies the profile's gradual-stop steps into a separate working
 * list, and only after all of that calls UpdateData(false). Dispose releases the component
 * container when called with disposing set, then always hands off to the base form.
 */
using System.Collections;
using System.Windows.Forms;
using System.Collections.Generic;


namespace DORDEREX.Stress
{
	/// <summary>
	/// ProfilesForm.
	/// </summary>
	internal partial class ProfilesForm : System.Windows.Forms.Form
	{
		#region Private Data
		/// <summary>
		/// Tab pages that split the profile settings into general, pre-exercise, exercise,
		/// recovery, ST, HR/METS, report printing, report settings and miscellaneous sections.
		/// </summary>
		private System.Windows.Forms.TabControl tabControl1;
        private System.Windows.Forms.TabPage GeneralPage;
		private System.Windows.Forms.TabPage PreExercisePage;
		private System.Windows.Forms.TabPage ExercisePage;
		private System.Windows.Forms.TabPage RecoveryPage;
		private System.Windows.Forms.TabPage STPage;
		private System.Windows.Forms.TabPage HrMetsPage;
		private System.Windows.Forms.TabPage ReportsPrintingPage;
		private System.Windows.Forms.TabPage ReportSettingsPage;
		private System.Windows.Forms.TabPage MiscPage;
		private System.Windows.Forms.Button Cancel;
		private System.Windows.Forms.Button OK;
		private System.Windows.Forms.GroupBox groupBox1;
		private System.Windows.Forms.GroupBox groupBox2;
		private System.Windows.Forms.GroupBox groupBox3;
		private System.Windows.Forms.Label STUserDefinedIntvlLabel;
		private System.Windows.Forms.GroupBox groupBox4;
		private System.Windows.Forms.Label HRMETSXLabel;
		private System.Windows.Forms.Label HRMETSYLabel;
		private System.Windows.Forms.Label HRMETSXRange;
		private System.Windows.Forms.Label HRMETSYRange;
		private System.Windows.Forms.GroupBox groupBox5;
		private System.Windows.Forms.Label label6;
		private System.Windows.Forms.GroupBox groupBox6;
		private System.Windows.Forms.Label label7;
		private System.Windows.Forms.GroupBox groupBox7;
        private System.Windows.Forms.RadioButton TenPointRadio;
        private System.Windows.Forms.RadioButton TwentyPointRadio;
		private System.Windows.Forms.Label STUserDefinedIntvlUnit;
		private System.Windows.Forms.GroupBox groupBox8;
        private System.Windows.Forms.RadioButton StandardRadio;
        private System.Windows.Forms.RadioButton CabrerraRadio;
		private System.Windows.Forms.GroupBox ReportPagesGroup;
		private System.Windows.Forms.GroupBox groupBox9;
		private System.Windows.Forms.GroupBox groupBox10;
		private System.Windows.Forms.GroupBox groupBox11;
		private System.Windows.Forms.Label label12;
		private System.Windows.Forms.TextBox ProfileName;
		private System.Windows.Forms.Label label13;
		private MaskedEditControl ExerciseBpFirstPromptTime;
		private MaskedEditControl ExerciseBpRptIntvlTime;
		private MaskedEditControl ExerciseRhythmFirstStripTime;
        private System.Windows.Forms.Label label15;
	    private System.Windows.Forms.GroupBox groupBox12;
		private System.Windows.Forms.RadioButton SummaryReportRadio;
		private System.Windows.Forms.RadioButton FullReportRadio;
		private System.Windows.Forms.GroupBox groupBox13;
		private System.Windows.Forms.ColumnHeader StageName;
		private System.Windows.Forms.ColumnHeader PrintRhythmStrip;
		private System.Windows.Forms.ColumnHeader BPPrompt;
		private System.Windows.Forms.ColumnHeader UserPrompt;
		private System.Windows.Forms.Button AddStageButton;
		private System.Windows.Forms.Button EditStageButton;
		private System.Windows.Forms.Button DeleteStageButton;
		private System.Windows.Forms.Label label16;
		private System.Windows.Forms.ColumnHeader StageNumber;
		private System.Windows.Forms.ColumnHeader StageTime;
		private System.Windows.Forms.GroupBox groupBox14;
		private System.Windows.Forms.Label ExerciseRhythmFirstStripTimeLabel;
		private System.Windows.Forms.Label ExerciseRhythmRptIntvlLabel;
		private System.Windows.Forms.Label ExerciseRhythmFirstStripTimeUnit;
		private System.Windows.Forms.Label ExerciseRhythmRptIntvlUnit;
		private System.Windows.Forms.GroupBox groupBox15;
		private System.Windows.Forms.Label ExerciseBpFirstPromptLabel;
		private System.Windows.Forms.Label ExerciseBpFirstPromptUnit;
		private System.Windows.Forms.Label ExerciseBpRptIntvlLabel;
		private System.Windows.Forms.Label ExerciseBpRptIntvlUnit;
		private System.Windows.Forms.GroupBox groupBox16;
		private System.Windows.Forms.Label RecoveryRhythmRptIntvlUnit;
		private System.Windows.Forms.Label RecoveryRhythmFirstStripTimeUnit;
		private System.Windows.Forms.Label RecoveryRhythmRptIntvlLabel;
		private System.Windows.Forms.Label RecoveryRhythmFirstStripTimeLabel;
		private System.Windows.Forms.Label label29;
		private System.Windows.Forms.Label label30;
		private System.Windows.Forms.GroupBox groupBox17;
		private System.Windows.Forms.Label RecoveryBpRptIntvlUnit;
		private System.Windows.Forms.Label RecoveryBpRptIntvlLabel;
		private System.Windows.Forms.Label RecoveryBpFirstPromptUnit;
		private System.Windows.Forms.Label RecoveryBpFirstPromptLabel;
		private System.Windows.Forms.Label RepSetting12Plus3RhythmLead;
		private System.Windows.Forms.Label RepSetting12Plus1RhythmLead;
		private System.Windows.Forms.GroupBox groupBox19;
		private System.Windows.Forms.GroupBox groupBox20;
		private System.Windows.Forms.Label label44;
        private System.Windows.Forms.GroupBox groupBox21;
		private System.ComponentModel.Container components;
        private System.Windows.Forms.Label TestType;
		private System.Windows.Forms.CheckBox EnableCADCheckBox;
		private System.Windows.Forms.CheckBox EnableDTSCheckBox;
		private System.Windows.Forms.Label ProfileType;
        private CheckBox RestingECGDisableQuickEdit;
		private ComboBox RTLeadGroupComboBox;
		private ListView StageListView;
		private CheckBox ExerciseBPEntryEnable;
		private Button ExerciseBPEntryMakeBtn;
		private Button ExerciseRhythmStripsMakeBtn;
		private CheckBox ExerciseRhythmStripsEnable;
		private MaskedEditControl ExerciseRhythmRepIntvlTime;
        private ListView ExerciseStageList;
		private ComboBox ExerciseProtocolCombo;
		private CheckBox RecoveryTimePhase;
		private CheckBox RecoveryBpEntryEnable;
		private CheckBox RecoveryRhythmStripPrintStrip;
		private CheckBox RecoveryRhythmStripEnable;
		private MaskedEditControl RecoveryPhaseDuration;
		private MaskedEditControl RecoveryRhythmFirstStripTime;
		private MaskedEditControl RecoveryRhythmRptIntvlTime;
		private MaskedEditControl RecoveryBpFirstPromptTime;
		private MaskedEditControl RecoveryBpRptIntvlTime;
		private RadioButton STRadioUserDefined;
		private RadioButton STRadioHRVar;
		private RadioButton STRadioJ80msec;
		private RadioButton STRadioJ60msec;
		private RadioButton STMmSecRadio;
		private RadioButton STMvSecRadio;
		private RadioButton STMvRadio;
		private RadioButton STMmRadio;
		private MaskedEditControl STUserDefinedIntvl;
		private RadioButton HRMETSRadioXY;
		private MaskedEditControl HRMETSXValue;
		private MaskedEditControl HRMETSYValue;
		private MaskedEditControl HRMETSTargetHR;
		private MaskedEditControl HRMETSTargetMETS;
		private RadioButton HRMETSRadio220;
		private RadioButton RepSettingGreenGridRadio;
		private RadioButton RepSettingRedGridRadio;
		private RadioButton RepSettingBlackGridRadio;
		private ComboBox RepSettingRsLeadCombo;
		private ComboBox RepSettingTwelvePlusOneLeadCombo;
		private RadioButton RepSettingTwelvePlusOneRadio;
		private RadioButton RepSettingTwelveRadio;
		private RadioButton RepSettingTwelvePlusThreeRadio;
		private RadioButton RepSettingSixByTwoRadio;
		private ComboBox RepSettingTwelvePlusThreeLeadCombo;
		private CheckBox RepPrintingFullDisclosure;
		private CheckBox RepPrintingRestingECGRepot;
		private RadioButton RepPrintingDetailedRhythmRadio;
		private RadioButton RepPrintingSummaryRhythmRadio;
		private CheckBox RepPrintingRhythmStrips;
		private RadioButton RepPrintingDetailedAvgRadio;
		private RadioButton RepPrintingSumaryAvgRadio;
		private CheckBox RepPrintingAverageBeats;
		private CheckBox RepPrintingTrendReport;
		private CheckBox RepPrintingSummaryTable;
		private CheckBox RepPrintingCoverPage;
        private Panel panel1;
        private CheckBox RepSettingRsShowAvgBeatCheckBox;
		private Button HelpBtn;
        private Button STSelectLeads;
        private System.Windows.Forms.Label Rhythm12plus1RhythmLead;
        private System.Windows.Forms.RadioButton RhythmtwelvePlus1RadioButton;
        private RadioButton RhythmstripSixByTwoRadioButton;
        private RadioButton ThirtySecondsStripRadioButton;
        private RadioButton TenSecondsStripRadioButton;
        private RadioButton ContinuousstripRadioButton;
        public ComboBox Rhythmstrip12plus1comboBox;
        public RadioButton RhythmstripcustomRadioButton;
        private GroupBox groupBox18;
        private RadioButton SaveAndPrintRadioButton;
        private RadioButton SaveOnlyRadioButton;
        private CheckBox RecoveryPrintEndRhythmStrip;
        private CheckBox ExercisePrintPeakRhythmStrip;
		private Panel panel2;
		private GroupBox StopTreadmillGroup;
		private ListView GradualStopList;
		private RadioButton RecoveryGradualStop;
		private GroupBox RecoveryCoolDownGroup;
		private Label RecoveryCoolDownGradeUnit;
		private Label RecoveryCoolDownGradeLabel;
		private Label RecoveryCoolDownSpeedUnit;
		private Label RecoveryCoolDownSpeedLabel;
		private Label RecoveryCoolDownTimeUnit;
		private Label RecoveryCoolDownTimeLabel;
        private CheckBox RecoveryCoolDownEnable;
		private RadioButton RecoveryRegularStop;
        private CheckBox ExerciseRhythmPrintStrip;
		private MaskedEditControl RecoveryCoolDownTime;
		private MaskedEditControl RecoveryCoolDownSpeed;
		private MaskedEditControl RecoveryCoolDownGrade;
		/// <summary>
		/// Working copy of the recovery phase's gradual-stop steps, filled in the constructor. Both
		/// the list and every step in it are new objects, so adding, removing or changing steps
		/// here leaves the profile's own list and step objects as they were.
		/// </summary>
		private List<GradualStopStep> m_GradualStopSteps;
		private Button DeleteGradualStopStep;
		private Button EditGradualStopStep;
		private Button AddGradualStopStepBelow;
        private RadioButton RecoveryStopBelt;
        private RadioButton RecoveryAutoCoolDown;
		private RadioButton RecoveryManualCoolDown;
		private Button AddGradualStopStepAbove;
		/// <summary>
		/// Starts at -1, which no list position can equal, so it reads as "no exercise stage chosen
		/// yet" until a real index is stored.
		/// </summary>
		private int m_CurExerciseStageIndex = -1;

		private ProtocolSettings m_CurProtocolSettings;
		/// <summary>
		/// The profile passed to the constructor. Its IsDefault flag decides whether OK is enabled,
		/// and its RecoveryPhase supplies the gradual-stop steps.
		/// </summary>
		private StressProfile m_StressProfile;
		/// <summary>
		/// Protocol table passed in by the caller and stored as given, without a copy.
		/// </summary>
		private Hashtable m_Protocols;
		/// <summary>
		/// Profile table passed in by the caller and stored as given, without a copy.
		/// </summary>
		private Hashtable m_Profiles;
		/// <summary>
		/// Unit choice from the constructor argument: true means metric units.
		/// </summary>
		private bool m_bUsingMetric;
		private bool m_bExercisePageDataInvalid;
		private int m_iResetCount;	// Number of times reset has been clicked
		private ST_MEAS_POINT m_curStMeasPoint;
		private RESTING_ECG_FORMAT m_curRepSettingRestECGFormat;
		/// <summary>
		/// Read once from the profile's MiscSettings.Standard12Lead in the constructor. A later
		/// change to that profile setting does not update this field unless it is read again.
		/// </summary>
		private bool m_bUsingStd12Lead;
		#endregion

		#region Public Methods
		/// <summary>
		/// Constructor.
		/// </summary>
		/// <param name="sp">StressProfile to edit.</param>
		/// <param name="bUsingMetric">True if using metric, false otherwise.</param>
		public ProfilesForm(Hashtable profiles, Hashtable protocols, StressProfile sp, bool bUsingMetric)
		{
			// Must run before the lines below, because they use the OK button and the
			// GradualStopList control and expect both to already exist.
			InitializeComponent();
			m_Profiles = profiles;
			m_Protocols = protocols;
			m_StressProfile = sp;
			m_bUsingMetric = bUsingMetric;
			// Needs m_StressProfile to be assigned first, which the previous line does.
			m_bUsingStd12Lead = m_StressProfile.MiscSettings.Standard12Lead;
			// A default profile opens with OK disabled, so the dialog cannot be confirmed for it.
			// For example, IsDefault true gives Enabled false, and any other profile gives Enabled
			// true. Cancel is not touched here.
			OK.Enabled = !m_StressProfile.IsDefault;
			// The four columns are added in this order: step, speed reduction %, grade reduction
			// %, and time in mm:ss. Any code that fills the rows must follow the same order. A
			// width of -2 is the ListView convention for sizing a column to its header text.
			// Header text comes from GenFunc.LoadString with the given keys.
			GradualStopList.Columns.Add(GenFunc.LoadString("Step"), -2, HorizontalAlignment.Left);
			GradualStopList.Columns.Add(GenFunc.LoadString("SpeedReductionPercent"), -2, HorizontalAlignment.Center);
			GradualStopList.Columns.Add(GenFunc.LoadString("GradeReductionPercent"), -2, HorizontalAlignment.Center);
			GradualStopList.Columns.Add(GenFunc.LoadString("TimeInMMSS"), -2, HorizontalAlignment.Center);
			// Local alias for the profile's recovery phase, which is read on every pass of the
			// loop below.
			RecoveryPhase recoveryPhase = m_StressProfile.RecoveryPhase;
			// Built fresh on every construction, so each opening of the dialog starts from the
			// profile's current steps.
			m_GradualStopSteps = new List<GradualStopStep>();
			// Walks the profile's steps by index, keeping their order in the working list. An
			// empty step list leaves m_GradualStopSteps empty, and no columns or rows are affected
			// by that.
			for (int index = 0; index < recoveryPhase.GradualStopSteps.Count; index++)
			{
				GradualStopStep currentStep = recoveryPhase.GradualStopSteps[index];
				// Each step is rebuilt from its speed reduction percent, grade reduction percent
				// and duration instead of sharing the original object.
				m_GradualStopSteps.Add(new GradualStopStep(currentStep.SpeedReductionPct, currentStep.GradeReductionPct, currentStep.Duration));
			}
			// Called last, after every field above is set, so it can rely on m_StressProfile, the
			// cached flags and the working step list all being ready.
			UpdateData(false);
		}
		#endregion

		#region Helper methods
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
		    // The container is disposed only on the explicit disposing path, and only if it was
		    // ever created. When it is null, this step is skipped without error.
		    if( disposing && components != null )
		    {
		        components.Dispose();
		    }
		    // Runs whatever the value of disposing, so the form's own resources are always
		    // released by the base class.
		    base.Dispose( disposing );
		}
		#endregion
	}
}
