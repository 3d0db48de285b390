/*
 * Holds a test's timing in three phases (pre-exercise, exercise and recovery), each with a list of
 * stages, plus the test start time, and saves it through custom serialization. The public
 * constructor fills in empty defaults. The formatter calls the private constructor on load, and
 * that constructor reads back each key that GetObjectData writes. Both methods must keep the same
 * key names and types.
 */
using System;
using System.Runtime.Serialization;
using System.Collections;

namespace DORDEREX.Stress
{
	[Serializable] internal class PhaseStageInfo:ISerializable
	{
		private const short PhaseStageInfoVERSION = 1;
		private short m_Version;
		public DateTime TestStartTod;
		/// <summary>
		/// All three stage lists start empty rather than null, so callers can add to them at once;
		/// after loading they hold whatever was saved.
		/// </summary>
		public ArrayList PreExerStages;
		public short ExerciseStartSeconds;	//Always zero, but just for good measure we store it
		public short ExercisePhaseDuration;
		public ArrayList ExerciseStages;
		public short RecoveryStartSeconds;
		/// <summary>
		/// Start and duration values are shorts, so each is limited to 32767.
		/// </summary>
		public short RecoveryDuration;
		public ArrayList RecoveryStages;

		public PhaseStageInfo()
		{
			m_Version = PhaseStageInfoVERSION;
			TestStartTod = new DateTime(0);		//Init to year 1
			PreExerStages = new ArrayList();
			ExerciseStartSeconds = 0;
			ExercisePhaseDuration = 0;
			ExerciseStages = new ArrayList();
			RecoveryStartSeconds = 0;
			RecoveryDuration = 0;
			RecoveryStages = new ArrayList();
		}

		/// <summary>
		/// SerializationInfo throws a SerializationException for any key missing from the stored
		/// data, so a newly added field also needs handling for data saved before it existed.
		/// </summary>
		private PhaseStageInfo(SerializationInfo info, StreamingContext context)
		{
			m_Version = info.GetInt16("m_Version");
			TestStartTod = (DateTime) info.GetValue("TestStartTod", typeof(DateTime));
			PreExerStages = (ArrayList) info.GetValue("PreExerStages", typeof(ArrayList));
			ExerciseStartSeconds = info.GetInt16("ExerciseStartSeconds");
			ExercisePhaseDuration = info.GetInt16("ExercisePhaseDuration");
			ExerciseStages = (ArrayList) info.GetValue("ExerciseStages", typeof(ArrayList));
			RecoveryStartSeconds = info.GetInt16("RecoveryStartSeconds");
			RecoveryDuration = info.GetInt16("RecoveryDuration");
			RecoveryStages = (ArrayList) info.GetValue("RecoveryStages", typeof(ArrayList));
		}

		/// <summary>
		/// The formatter serializes each ArrayList's elements too, so every element put into these
		/// lists must itself be serializable.
		/// </summary>
		public void GetObjectData(SerializationInfo info, StreamingContext context)
		{
			info.AddValue("m_Version", m_Version);
			info.AddValue("TestStartTod", TestStartTod);
			info.AddValue("PreExerStages", PreExerStages, typeof(ArrayList));
			info.AddValue("ExerciseStartSeconds", ExerciseStartSeconds);
			info.AddValue("ExercisePhaseDuration", ExercisePhaseDuration);
			info.AddValue("ExerciseStages", ExerciseStages, typeof(ArrayList));
			info.AddValue("RecoveryStartSeconds", RecoveryStartSeconds);
			info.AddValue("RecoveryDuration", RecoveryDuration);
			info.AddValue("RecoveryStages", RecoveryStages, typeof(ArrayList));
		}
	}
}
