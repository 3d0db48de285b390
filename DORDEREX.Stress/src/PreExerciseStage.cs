/*
 * Holds one stage that comes before exercise: its name, the PrintRhythm and PromptBP flags, and
 * the text shown to the user, saved and restored under fixed keys. Only the version 1 layout
 * exists, so the deserializing constructor reads every key with no branch.
 */
using System;
using System.Runtime.Serialization;
namespace DORDEREX.Stress
{
	//================================================================================
	// pre exercise stage
	//================================================================================
	[Serializable]
	internal class PreExerciseStage : ISerializable
	{
		//--------------------------------------------------------------------------------
		//--------------------------------------------------------------------------------
		private const int PreExerciseVERSION = 1;
		/// <summary>
		/// Read from stored data when loading; GetObjectData writes this field as held rather than
		/// the constant.
		/// </summary>
		private int m_Version;

		public string strStageName;
		public bool PrintRhythm;
		public bool PromptBP;
		public string strUserPrompt;

		//--------------------------------------------------------------------------------
		//--------------------------------------------------------------------------------
		public PreExerciseStage()
		{
			m_Version = PreExerciseVERSION;
			// Both strings start empty rather than null.
			strStageName = "";
			PrintRhythm = false;
			PromptBP = false;
			strUserPrompt = "";
		}

		//--------------------------------------------------------------------------------
		//--------------------------------------------------------------------------------
		private PreExerciseStage(SerializationInfo info, StreamingContext context)
		{
			m_Version = info.GetInt32("m_Version");
			strStageName = info.GetString("strStageName");
			PrintRhythm = info.GetBoolean("PrintRhythm");
			PromptBP = info.GetBoolean("PromptBP");
			// A key missing from stored data makes GetString or GetBoolean throw
			// SerializationException. Adding a field here therefore means stored version 1 data
			// would need a version branch like the one in ExercisePhase.
			strUserPrompt = info.GetString("strUserPrompt");
		}

		// --------------------------------------------
		// clarifying constructor
		// --------------------------------------------
		public PreExerciseStage(string StgName, bool PrtRhy, bool PrmtBP, string strPrompt)
		{
			m_Version = PreExerciseVERSION;
			strStageName = StgName;
			PrintRhythm = PrtRhy;
			PromptBP = PrmtBP;
			strUserPrompt = strPrompt;
		}
		// --------------------------------------------
		// --------------------------------------------
		public void GetObjectData (SerializationInfo info, StreamingContext context)
		{
            info.AddValue("m_Version", m_Version);
			info.AddValue("strStageName", strStageName);
			info.AddValue("PrintRhythm", PrintRhythm);
			info.AddValue("PromptBP", PromptBP);
			info.AddValue("strUserPrompt", strUserPrompt);
		}
	}
}
