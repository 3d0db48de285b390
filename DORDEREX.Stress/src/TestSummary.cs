/*
 * Holds the results of one stress test in public fields: HR, ST level and slope, Sys and Dia, VE
 * count, METs and DP figures, with each Max value paired with the phase and time it was recorded.
 * The object also holds the exercise time, a Borg rating, a collection of reasons and a chest-pain
 * level. Nothing here computes these values; callers fill in the fields, and the class only
 * supplies defaults and persists them. GetObjectData writes each field under its own name and the
 * private constructor reads the same names back, so the two lists must stay in step.
 */
using System;
using System.Collections.Specialized;
using System.Runtime.Serialization;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Summary of Stress Test results.
	/// </summary>
	[Serializable]
	internal class TestSummary : ISerializable
	{
		private const short TestSummaryVERSION = 1;
		/// <summary>
		/// Set to TestSummaryVERSION when an object is created and replaced by the stored value on
		/// deserialization, so it records the layout the object was written with.
		/// </summary>
		private short	m_Version; 

		public TestSummary()
		{ 
			m_Version = TestSummaryVERSION;
			PreExerHR = 0;
			MaxHR = 0;
			MaxHRPhase = PhaseType.PreExercise;
			MaxHRTime = 0;
			TargetHR = 0;
			PercentTargetHR = 0;
			RecoveryHR = 0;
			RecoveryHRTime = 0;
			RecoveryHRDelta = 0;
			// The three ST lead slots start as V5, V4 and V6, in that order.
			MaxSTLead = STD_12_LEADS.V5;
			SecondMaxSTLead = STD_12_LEADS.V4;
			ThirdMaxSTLead = STD_12_LEADS.V6;
			PreSTLevel = 0.0f;
			MaxSTLevel = 0.0f;
			MaxSTLevelPhase = PhaseType.PreExercise;
			MaxSTLevelTime = 0;
			STLevelChange = 0.0f;
			PreSTSlope = 0.0f;
			MaxSTSlope = 0.0f;
			STSlopeChange = 0.0f;
			PreExerSys = 0;
			PreExerDia = 0;
			MaxSys = 0;
			MaxDia = 0;
			MaxSysPhase = PhaseType.PreExercise;
			MaxSysTime = 0;
			MaxVECount = 0;
			MaxVECountPhase = PhaseType.PreExercise;
			MaxVETime = 0;
			MaxMets = 0;
			TargetMets = 0;
			PercentTargetMets = 0;
			PreExerDP = 0;
			MaxDP = 0;
			MaxDPPhase = PhaseType.PreExercise;
			MaxDPTime = 0;
			ExerciseTime = 0;
			// -1 is not a valid index into either array GetBorgScaleStrings returns (0-12 or
			// 0-14), so it cannot be mistaken for a real rating. Borg10PointScale set to true
			// selects the 13-entry list.
			BorgScale = (short)-1;
			Borg10PointScale = true;
			// Reasons starts as an empty collection, not null, so callers can add to it at once.
			// It is serialized as a whole StringCollection.
			Reasons = new StringCollection();
			ChestPain = ChestPainLevel.Unknown;
		}

		// Serialization Constructor.
		TestSummary(SerializationInfo info, StreamingContext context)
		{
			// Every key written by GetObjectData is read back here. SerializationInfo throws
			// SerializationException for a name missing from the stream, so a new field must be
			// added to both methods, and objects written without it will then fail to load.
			m_Version = info.GetInt16("m_Version");
			PreExerHR = info.GetInt16("PreExerHR");
			MaxHR = info.GetInt16("MaxHR");
			// Enum fields are read with GetValue, their type and a cast, while the short, float
			// and bool fields use the typed getters.
			MaxHRPhase = (PhaseType)info.GetValue("MaxHRPhase", typeof(PhaseType));
			MaxHRTime = info.GetInt16("MaxHRTime");
			TargetHR = info.GetInt16("TargetHR");
			PercentTargetHR = info.GetInt16("PercentTargetHR");
			RecoveryHR = info.GetInt16("RecoveryHR");
			RecoveryHRTime = info.GetInt16("RecoveryHRTime");
			RecoveryHRDelta = info.GetInt16("RecoveryHRDelta");
			MaxSTLead = (STD_12_LEADS)info.GetValue("MaxSTLead", typeof(STD_12_LEADS));
			SecondMaxSTLead = (STD_12_LEADS)info.GetValue("SecondMaxSTLead", typeof(STD_12_LEADS));
			ThirdMaxSTLead = (STD_12_LEADS)info.GetValue("ThirdMaxSTLead", typeof(STD_12_LEADS));
			PreSTLevel = info.GetSingle("PreSTLevel");
			MaxSTLevel = info.GetSingle("MaxSTLevel");
			MaxSTLevelPhase = (PhaseType)info.GetValue("MaxSTLevelPhase", typeof(PhaseType));
			MaxSTLevelTime = info.GetInt16("MaxSTLevelTime");
			STLevelChange = info.GetSingle("STLevelChange");
			PreSTSlope = info.GetSingle("PreSTSlope");
			MaxSTSlope = info.GetSingle("MaxSTSlope");
			STSlopeChange = info.GetSingle("STSlopeChange");
			PreExerSys = info.GetInt16("PreExerSys");
			PreExerDia = info.GetInt16("PreExerDia");
			MaxSys = info.GetInt16("MaxSys");
			MaxDia = info.GetInt16("MaxDia");
			MaxSysPhase = (PhaseType)info.GetValue("MaxSysPhase", typeof(PhaseType));
			MaxSysTime = info.GetInt16("MaxSysTime");
			MaxVECount = info.GetInt16("MaxVECount");
			MaxVECountPhase = (PhaseType)info.GetValue("MaxVECountPhase", typeof(PhaseType));
			MaxVETime = info.GetInt16("MaxVETime");
			MaxMets = info.GetInt16("MaxMets");
			TargetMets = info.GetInt16("TargetMets");
			PercentTargetMets = info.GetInt16("PercentTargetMets");
			PreExerDP = info.GetInt16("PreExerDP");
			MaxDP = info.GetInt16("MaxDP");
			MaxDPPhase = (PhaseType)info.GetValue("MaxDPPhase", typeof(PhaseType));
			MaxDPTime = info.GetInt16("MaxDPTime");
			ExerciseTime = info.GetInt16("ExerciseTime");
			BorgScale = info.GetInt16("BorgScale");
			Borg10PointScale = info.GetBoolean("Borg10PointScale");
			Reasons = (StringCollection)info.GetValue("Reasons", typeof(StringCollection));
			ChestPain = (ChestPainLevel)info.GetValue("ChestPain", typeof(ChestPainLevel));
		}

		/// <summary>
		/// Returns 13 labels for the 10-point scale and 15 for the 20-point scale. Index i holds
		/// whatever GenFunc.LoadString returns for the key Borg10PtSetting{i} or
		/// Borg20PtSetting{i}. Each call builds a new array, so callers may change it without
		/// affecting later calls.
		/// </summary>
		public static string[] GetBorgScaleStrings(bool Borg10PointScale)
		{
			string[] rtn;

			if (Borg10PointScale)
			{
				rtn = new String[13];
				rtn[0] = GenFunc.LoadString("Borg10PtSetting0");
				rtn[1] = GenFunc.LoadString("Borg10PtSetting1");
				rtn[2] = GenFunc.LoadString("Borg10PtSetting2");
				rtn[3] = GenFunc.LoadString("Borg10PtSetting3");
				rtn[4] = GenFunc.LoadString("Borg10PtSetting4");
				rtn[5] = GenFunc.LoadString("Borg10PtSetting5");
				rtn[6] = GenFunc.LoadString("Borg10PtSetting6");
				rtn[7] = GenFunc.LoadString("Borg10PtSetting7");
				rtn[8] = GenFunc.LoadString("Borg10PtSetting8");
				rtn[9] = GenFunc.LoadString("Borg10PtSetting9");
				rtn[10] = GenFunc.LoadString("Borg10PtSetting10");
				rtn[11] = GenFunc.LoadString("Borg10PtSetting11");
				rtn[12] = GenFunc.LoadString("Borg10PtSetting12");
			}
			else
			{
				rtn = new String[15];
				rtn[0] = GenFunc.LoadString("Borg20PtSetting0");
				rtn[1] = GenFunc.LoadString("Borg20PtSetting1");
				rtn[2] = GenFunc.LoadString("Borg20PtSetting2");
				rtn[3] = GenFunc.LoadString("Borg20PtSetting3");
				rtn[4] = GenFunc.LoadString("Borg20PtSetting4");
				rtn[5] = GenFunc.LoadString("Borg20PtSetting5");
				rtn[6] = GenFunc.LoadString("Borg20PtSetting6");
				rtn[7] = GenFunc.LoadString("Borg20PtSetting7");
				rtn[8] = GenFunc.LoadString("Borg20PtSetting8");
				rtn[9] = GenFunc.LoadString("Borg20PtSetting9");
				rtn[10] = GenFunc.LoadString("Borg20PtSetting10");
				rtn[11] = GenFunc.LoadString("Borg20PtSetting11");
				rtn[12] = GenFunc.LoadString("Borg20PtSetting12");
				rtn[13] = GenFunc.LoadString("Borg20PtSetting13");
				rtn[14] = GenFunc.LoadString("Borg20PtSetting14");
			}

			return rtn;
		}

		/// <summary>
		/// SerializationInfo does not depend on the order of these calls, but each name here must
		/// match the one the constructor reads. Each stored type must also suit the getter used
		/// there, for example short for GetInt16.
		/// </summary>
		public void GetObjectData(SerializationInfo info, StreamingContext context)
		{
			info.AddValue("m_Version", m_Version);
			info.AddValue("PreExerHR", PreExerHR);
			info.AddValue("MaxHR", MaxHR);
			info.AddValue("MaxHRPhase", MaxHRPhase, typeof(PhaseType));
			info.AddValue("MaxHRTime", MaxHRTime);
			info.AddValue("TargetHR", TargetHR);
			info.AddValue("PercentTargetHR", PercentTargetHR);
			info.AddValue("RecoveryHR", RecoveryHR);
			info.AddValue("RecoveryHRTime", RecoveryHRTime);
			info.AddValue("RecoveryHRDelta", RecoveryHRDelta);
			info.AddValue("MaxSTLead", MaxSTLead, typeof(STD_12_LEADS));
			info.AddValue("SecondMaxSTLead", SecondMaxSTLead, typeof(STD_12_LEADS));
			info.AddValue("ThirdMaxSTLead", ThirdMaxSTLead, typeof(STD_12_LEADS));
			info.AddValue("PreSTLevel", PreSTLevel);
			info.AddValue("MaxSTLevel", MaxSTLevel);
			// With no explicit type, AddValue records the runtime type of the boxed PhaseType, so
			// the GetValue(typeof(PhaseType)) read in the constructor still matches.
			info.AddValue("MaxSTLevelPhase", MaxSTLevelPhase);
			info.AddValue("MaxSTLevelTime", MaxSTLevelTime);
			info.AddValue("STLevelChange", STLevelChange);
			info.AddValue("PreSTSlope", PreSTSlope);
			info.AddValue("MaxSTSlope", MaxSTSlope);
			info.AddValue("STSlopeChange", STSlopeChange);
			info.AddValue("PreExerSys", PreExerSys);
			info.AddValue("PreExerDia", PreExerDia);
			info.AddValue("MaxSys", MaxSys);
			info.AddValue("MaxDia", MaxDia);
			info.AddValue("MaxSysPhase", MaxSysPhase, typeof(PhaseType));
			info.AddValue("MaxSysTime", MaxSysTime);
			info.AddValue("MaxVECount", MaxVECount);
			info.AddValue("MaxVECountPhase", MaxVECountPhase, typeof(PhaseType));
			info.AddValue("MaxVETime", MaxVETime);
			info.AddValue("MaxMets", MaxMets);
			info.AddValue("TargetMets", TargetMets);
			info.AddValue("PercentTargetMets", PercentTargetMets);
			info.AddValue("PreExerDP", PreExerDP);
			info.AddValue("MaxDP", MaxDP);
			info.AddValue("MaxDPPhase", MaxDPPhase, typeof(PhaseType));
			info.AddValue("MaxDPTime", MaxDPTime);
			info.AddValue("ExerciseTime", ExerciseTime);
			info.AddValue("BorgScale", BorgScale);
			info.AddValue("Borg10PointScale", Borg10PointScale);
			info.AddValue("Reasons", Reasons, typeof(StringCollection));
			info.AddValue("ChestPain", ChestPain, typeof(ChestPainLevel));
		}

		/// <summary>
		/// Public fields with no checks on assignment. Each Max field has matching Phase and Time
		/// fields that locate where that value was taken.
		/// </summary>
		public short	PreExerHR;
		public short	MaxHR;
		public PhaseType	MaxHRPhase;
		public short	MaxHRTime;
		public short	TargetHR;
		public short	PercentTargetHR;
		public short	RecoveryHR;
		public short	RecoveryHRTime;
		public short	RecoveryHRDelta;
		public STD_12_LEADS	MaxSTLead;
		public STD_12_LEADS	SecondMaxSTLead;
		public STD_12_LEADS	ThirdMaxSTLead;
		public float	PreSTLevel;
		public float	MaxSTLevel;
		public PhaseType	MaxSTLevelPhase;
		public short	MaxSTLevelTime;
		public float	STLevelChange;
		public float	PreSTSlope;
		public float	MaxSTSlope;
		public float	STSlopeChange;
		public short	PreExerSys;
		public short	PreExerDia;
		public short	MaxSys;
		public short	MaxDia;
		public PhaseType	MaxSysPhase;
		public short	MaxSysTime;
		public short	MaxVECount;
		public PhaseType	MaxVECountPhase;
		public short	MaxVETime;
		public short	MaxMets;
		public short	TargetMets;
		public short	PercentTargetMets;
		public short	PreExerDP;
		public short	MaxDP;
		public PhaseType	MaxDPPhase;
		public short	MaxDPTime;
		public short	ExerciseTime;
		/// <summary>
		/// BorgScale is read against the list that Borg10PointScale selects, so the same number
		/// gives different labels on the 13-entry and 15-entry lists.
		/// </summary>
		public short	BorgScale;
		public bool		Borg10PointScale;
		public StringCollection	Reasons;
		public ChestPainLevel	ChestPain;

	}
}
