/*
 * Forms the root of a stress profile: a name, a default flag, test options and one object per
 * section (pre-exercise stages, exercise, recovery, ST, heart rate and METS, MiscSettings,
 * ReportSettings and ReportPages), persisted together as one graph. GetObjectData writes each
 * section under its own key, and the deserializing constructor reads them back by the same keys.
 * Each section therefore runs its own versioned serialization and can change its layout without
 * touching this class. Version 2 added MuscleFilter; older data loads with FortyHzFilter, the same
 * default a new profile gets.
 */
using System;
using System.Runtime.Serialization;
using System.Collections;

namespace DORDEREX.Stress
{
	// StressProfile Class
	// ---------------------------------------
	// ---------------------------------------
	// ---------------------------------------
	[Serializable]
	internal class StressProfile : ISerializable
	{
		//--------------------------------------------------------------------------------
		//--------------------------------------------------------------------------------
		private const int StressProfileVERSION = 2;
		private int m_Version;

		public string strProfileName;
		public bool IsDefault;				// Default profile

		public TestType TestType;
		public bool SummaryReport;
		public bool EnableDTS;
		public bool EnableCadProbability;
		public MuscleFilter MuscleFilter;

		/// <summary>
		/// An untyped list; nothing here checks the element type, but each element must be
		/// serializable for the profile to save.
		/// </summary>
		public ArrayList PreExerciseStages;
		public ExercisePhase ExercisePhase;
		public RecoveryPhase RecoveryPhase;
		public StSettings StSettings;
		public HrMetsSettings HrMetsSettings;
		public MiscSettings MiscSettings;
		public ReportSettings ReportSettings;
		public ReportPages ReportPages;
		// --------------------------------------------
		// --------------------------------------------
		// default constructor
		// --------------------------------------------
		public StressProfile()
		{
			// The default constructor builds every section with that section's own defaults, so no
			// section field starts null.
			m_Version = StressProfileVERSION;
			strProfileName = "";
			IsDefault = false;
			TestType = TestType.Treadmill;
			SummaryReport = true;
			EnableDTS = true;
			EnableCadProbability = false;
			MuscleFilter = MuscleFilter.FortyHzFilter;

			//allocate Arraylist for preexcercise
			PreExerciseStages = new ArrayList();

			//create an exercise section and subobjects
			ExercisePhase = new ExercisePhase();

			//create a recovery section and subobjects
			RecoveryPhase = new RecoveryPhase();

			//create new sttable
			StSettings = new StSettings();

			//create new hr
			HrMetsSettings = new HrMetsSettings();

			//create a new miscosection and subobjects
			MiscSettings = new MiscSettings();

			// create new report settings
			ReportSettings = new ReportSettings();

			// create new report pages
			ReportPages = new ReportPages();
		}

		// --------------------------------------------
		// Serialization constructor
		// --------------------------------------------
		private StressProfile( SerializationInfo info, StreamingContext context )
		{
			// Keys must match the names used in GetObjectData; a missing key throws
			// SerializationException, which is why only MuscleFilter, the key added in version 2,
			// is guarded.
			m_Version = info.GetInt32("m_Version");
			strProfileName = info.GetString("strProfileName");
			IsDefault = info.GetBoolean("IsDefault");

			// Persist profile options
			TestType = (TestType)info.GetValue("TestType", typeof(TestType));
			SummaryReport = info.GetBoolean("SummaryReport");
			EnableDTS = info.GetBoolean("EnableDTS");
			EnableCadProbability = info.GetBoolean("EnableCadProbability");
			// Version 1 data has no MuscleFilter key.
			if (m_Version>=2)
			{
				MuscleFilter = (MuscleFilter)info.GetValue("MuscleFilter", typeof(MuscleFilter));
			}
			else
			{
				MuscleFilter = MuscleFilter.FortyHzFilter;
			}

            // deserialize the pre excersise section
			PreExerciseStages = (System.Collections.ArrayList)info.GetValue("PreExerciseStages", typeof(System.Collections.ArrayList));

			//deserialize the exercise section
			ExercisePhase = (ExercisePhase)info.GetValue("ExercisePhase", typeof(ExercisePhase));

			//deserialize the recovery section
			RecoveryPhase = (RecoveryPhase)info.GetValue("RecoveryPhase", typeof(RecoveryPhase));

			//deserialize the stsection
			StSettings = (StSettings)info.GetValue("StSettings", typeof(StSettings));

            //deserialize the heart rate
			HrMetsSettings = (HrMetsSettings)info.GetValue("HrMetsSettings", typeof(HrMetsSettings));

			//deserialize the miscellaneous section
			MiscSettings = (MiscSettings)info.GetValue("MiscSettings", typeof(MiscSettings));

			//deserialize report settings
			ReportSettings = (ReportSettings)info.GetValue("ReportSettings", typeof(ReportSettings));

			//deserialize report pages
			ReportPages = (ReportPages)info.GetValue("ReportPages", typeof(ReportPages));
		}
		// --------------------------------------------
		// serialize out settings
		// --------------------------------------------
		public void GetObjectData (SerializationInfo info, StreamingContext context)
		{
			// Writing the current version means a profile loaded from version 1 data is saved with
			// the MuscleFilter key and reloads through the version 2 branch.
			m_Version = StressProfileVERSION;
			info.AddValue("m_Version", m_Version);
			info.AddValue("strProfileName", strProfileName);
			info.AddValue("IsDefault", IsDefault);

			// Persist profile options
			info.AddValue("TestType", (object)(TestType), typeof(TestType));
			info.AddValue("SummaryReport", SummaryReport);
			info.AddValue("EnableDTS", EnableDTS);
			info.AddValue("EnableCadProbability", EnableCadProbability);
			// Enums are boxed with their declared type so the constructor can cast them back from
			// GetValue.
			info.AddValue("MuscleFilter", (object)(MuscleFilter), typeof(MuscleFilter));

			// Persist Protocol
			info.AddValue("PreExerciseStages", (object)(PreExerciseStages), typeof(System.Collections.ArrayList));
			// Sections are added as objects, and the formatter calls their own GetObjectData, so
			// each section's keys live in its own SerializationInfo and can't clash with the keys
			// here.
			info.AddValue("ExercisePhase", (object)(ExercisePhase), typeof(ExercisePhase));
			info.AddValue("RecoveryPhase", (object)(RecoveryPhase), typeof(RecoveryPhase));
			info.AddValue("StSettings", (object)(StSettings), typeof(StSettings));
			info.AddValue("HrMetsSettings", (object)(HrMetsSettings), typeof(HrMetsSettings));
			info.AddValue("MiscSettings", (object)(MiscSettings), typeof(MiscSettings));
			info.AddValue("ReportSettings", (object)(ReportSettings), typeof(ReportSettings));
			info.AddValue("ReportPages", (object)(ReportPages), typeof(ReportPages));
		}
		// --------------------------------------------
		// ToString
		// --------------------------------------------
		public override string ToString()
		{
			// The profile name is the object's text form, so anything that converts a profile to
			// text shows its name.
			return strProfileName;
		}
	}
}
