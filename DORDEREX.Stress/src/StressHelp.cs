/*
 * Holds the names of two compiled help files and the pages within them, as static string fields
 * that callers pass when opening context help. A page entry is an .htm name, sometimes followed by
 * a #fragment that selects a section of that page. Several entries share one page and differ only
 * by fragment. The fields are static and not readonly, so each value is shared by all callers and
 * can be reassigned at run time.
 */
using DORDEREX;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
	// Strings representing the html page names in the help file.
	internal class StressHelp
	{
		/// <summary>
		/// Two separate help files are named here; which one is opened is decided by the caller.
		/// </summary>
		public static string HelpFileEZ					= "StressEZ.chm";
		public static string HelpFileAV					= "StressAdv.chm";
		public static string SummaryReview				= "SummaryReview.htm";
		public static string SummaryTableReview			= "SummaryTableReview.htm";
		public static string AverageBeatReview			= "AverageBeatReview.htm";
		public static string TrendsReview				= "TrendsReview.htm";
		public static string RestingECGReview			= "RestingECGReview.htm";
		public static string RhythmStripReview			= "RhythmStripReview.htm";
		public static string FullDisclReview			= "FullDisclReview.htm";								
		public static string GeneralSettings			= "GeneralSettings.htm";
		public static string PreExerciseSettings		= "PreExerciseSettings.htm";
		public static string ExerciseSettings			= "ExerciseSettings.htm";
		public static string RecoverySettings			= "RecoverySettings.htm";
		public static string STSettings					= "STSettings.htm";
		public static string HRMETSSettings				= "HRMetsSettings.htm";
		public static string ReportPageSettings			= "ReportPageSettings.htm";
		public static string ReportPrintingSettings		= "ReportPrintingSettings.htm";
		public static string MiscSettings				= "MiscSettings.htm";								
		/// <summary>
		/// ProfileSettings opens the whole page, and AddProfileSettings opens the same page at the
		/// add-profile dialog section.
		/// </summary>
		public static string ProfileSettings			= "ManageUserProfiles.htm";
		public static string AddProfileSettings			= "ManageUserProfiles.htm#hid_add_profile_dialog";
		public static string ProtocolSettings			= "ManageProtocols.htm";
		public static string AddProtocolSettings		= "ManageProtocols.htm#hid_add_protocol";
		public static string HardwareSettings			= "HardwareSettings.htm";
		public static string ReasonsForTermSettings		= "ReasonsForTerminationSettings.htm";
		public static string AddReasonsForTermination	= "ReasonsForTerminationSettings.htm#hid_add_reason_for_termination";
		public static string EditReasonsForTermination	= "ReasonsForTerminationSettings.htm#hid_edit_reason_for_termination";
		public static string SerialComparison			= "SerialComparison.htm";
		/// <summary>
		/// These two entries open different sections of the same test data page.
		/// </summary>
		public static string PatientDataScreen			= "TestDataDialog.htm#hid_patient_data";
		public static string ReasonsToTerminateScreen	= "TestDataDialog.htm#hid_reason_for_termination";
		public static string PreExerciseStageEdit		= "PreExerciseSettings.htm#hid_pre_exercise_stage_dialog";
		public static string TreadmillStageEdit			= "ManageProtocols.htm#hid_add_treadmill_stage";
		public static string BicycleStageEdit			= "ManageProtocols.htm#hid_add_bicycle_stage";
		public static string PharmaStageEdit			= "ManageProtocols.htm#hid_add_pharma_stage";	
		public static string TrendParamSelectScreen		= "AverageBeatReview.htm#hid_trend_param_select_dialog";		
		public static string StressOutputModuleSettings	= "StressOutputModuleSettings.htm";
		public static string PreTestScreen				= "StartNewTest.htm#hid_test_data_dialog";
	}
}
