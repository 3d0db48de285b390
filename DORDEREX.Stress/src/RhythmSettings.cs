/*
 * Holds a rhythm schedule (an enable flag, the delay before the first rhythm, a repeat interval
 * and a print-strip flag) and saves and restores it under fixed keys. Only version 1 exists, so
 * loading reads every key with no version branch, and a missing key throws SerializationException.
 */
using System;
using System.Runtime.Serialization;
namespace DORDEREX.Stress
{
	//================================================================================
	//================================================================================
	[Serializable]
	internal class RhythmSettings : ISerializable
	{
		//--------------------------------------------------------------------------------
		//--------------------------------------------------------------------------------
		private const int RhythmSettingsVERSION = 1;
		/// <summary>
		/// Set to the constant by the public constructors or read from stored data; GetObjectData
		/// writes it as held.
		/// </summary>
		private int m_Version;

		public bool Enable;
		public System.TimeSpan FirstRhythmTime;
		public System.TimeSpan RepeatInterval;
		public bool PrintStrip;
		//--------------------------------------------------------------------------------
		//--------------------------------------------------------------------------------
		public RhythmSettings()
		{
			m_Version = RhythmSettingsVERSION;
			Enable = false;
			// Zero-tick spans mean no delay and no repeat until they are set.
			FirstRhythmTime = new System.TimeSpan(0);
			RepeatInterval = new System.TimeSpan(0);
			PrintStrip = false;
		}
		//--------------------------------------------------------------------------------
		//--------------------------------------------------------------------------------
		private RhythmSettings(SerializationInfo info, StreamingContext context)
		{
			m_Version = info.GetInt32("m_Version");
			Enable = info.GetBoolean("Enable");
			FirstRhythmTime = (TimeSpan)info.GetValue("FirstRhythmTime", typeof(System.TimeSpan));
			RepeatInterval = (TimeSpan)info.GetValue("RepeatInterval", typeof(System.TimeSpan));
			// These keys must match the ones in GetObjectData exactly, including case.
			PrintStrip = info.GetBoolean("PrintStrip");
		}

		// --------------------------------------------
		// --------------------------------------------
		public RhythmSettings(bool Ena, System.TimeSpan FirstTime, 
			System.TimeSpan RptInt, bool Print)
		{
			m_Version = RhythmSettingsVERSION;
			Enable = Ena;
			FirstRhythmTime = FirstTime;
			RepeatInterval = RptInt;
			PrintStrip = Print;
		}

		// --------------------------------------------
		// --------------------------------------------
		public void GetObjectData (SerializationInfo info, StreamingContext context)
		{
			info.AddValue("m_Version", m_Version);
			info.AddValue("Enable", Enable);
			// Stored boxed with the TimeSpan type so the constructor's GetValue cast gets a
			// TimeSpan back.
			info.AddValue("FirstRhythmTime", (object)(FirstRhythmTime), typeof(System.TimeSpan));
			info.AddValue("RepeatInterval", (object)(RepeatInterval), typeof(System.TimeSpan));
			info.AddValue("PrintStrip", PrintStrip);
		}
	}
}
