/*
 * Describes the exercise part of a profile: a protocol name, two ArrayLists of settings and a
 * peak-strip print flag, with versioned serialization. Version 2 added PrintPeakStrip. The
 * deserializing constructor reads that key only when the stored version is 2 or more.
 * GetObjectData always writes the current version, so data loaded from an older layout is saved in
 * the new one next time.
 */
using System;
using System.Runtime.Serialization;
namespace DORDEREX.Stress
{
	//================================================================================
	// Exercise Phase
	//================================================================================
	[Serializable]
	internal class ExercisePhase : ISerializable
	{
		//--------------------------------------------------------------------------------
		//--------------------------------------------------------------------------------
		private const int ExercisePhaseVERSION = 2;
		private int m_Version;

		public string strProtocolName;
		/// <summary>
		/// Both lists are untyped, so nothing here checks what they hold, but every element must
		/// itself be serializable for the phase to be saved.
		/// </summary>
		public System.Collections.ArrayList RhythmSettings;
		public System.Collections.ArrayList BpSettings;
		public bool PrintPeakStrip;
		//--------------------------------------------------------------------------------
		//-------------------------------------------------------------------------------
		public ExercisePhase()
		{
			m_Version = ExercisePhaseVERSION;
			strProtocolName = "";
			RhythmSettings = new System.Collections.ArrayList();
			BpSettings = new System.Collections.ArrayList();
			PrintPeakStrip = false;
		}
		//--------------------------------------------------------------------------------
		//--------------------------------------------------------------------------------
		private ExercisePhase(SerializationInfo info, StreamingContext context)
		{
			m_Version = info.GetInt32("m_Version");
			strProtocolName = info.GetString("strProtocolName");
			RhythmSettings = (System.Collections.ArrayList)info.GetValue("RhythmSettings", typeof(System.Collections.ArrayList));
			BpSettings = (System.Collections.ArrayList)info.GetValue("BpSettings", typeof(System.Collections.ArrayList));
			// Version 1 data has no PrintPeakStrip key and asking for it would throw, so the flag
			// falls back to false, the same value a new phase gets.
			if (m_Version >= 2)
			{
				PrintPeakStrip = info.GetBoolean("PrintPeakStrip");
			}
			else
			{
				PrintPeakStrip = false;
			}
		}
		// --------------------------------------------
		// --------------------------------------------
		public void GetObjectData (SerializationInfo info, StreamingContext context)
		{
			// Resetting the version before writing keeps the stored number in step with the keys
			// actually written, including PrintPeakStrip.
			m_Version = ExercisePhaseVERSION;
            info.AddValue("m_Version", m_Version);
			info.AddValue("strProtocolName", strProtocolName);
			info.AddValue("RhythmSettings", (object)(RhythmSettings), typeof(System.Collections.ArrayList));
			info.AddValue("BpSettings", (object)(BpSettings), typeof(System.Collections.ArrayList));
			info.AddValue("PrintPeakStrip", PrintPeakStrip);
		}
	}
}
