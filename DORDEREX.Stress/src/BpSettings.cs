/*
 * Holds one prompt schedule (an on/off flag, the delay before the first prompt and the repeat
 * interval) and saves and restores it through ISerializable under fixed key names. The serializing
 * constructor and GetObjectData must use the same four keys, so renaming a key on one side stops
 * stored data from loading.
 */
using System;
using System.Runtime.Serialization;
namespace DORDEREX.Stress
{
	//================================================================================
	//================================================================================
	[Serializable]
	internal class BpSettings : ISerializable
	{
		//--------------------------------------------------------------------------------
		//--------------------------------------------------------------------------------
		private const int BpSettingsVERSION =1;
		/// <summary>
		/// Set from BpSettingsVERSION or read from stored data, and written back unchanged by
		/// GetObjectData, so a loaded object saves the version it was loaded with.
		/// </summary>
		private int m_Version;

		public bool Enable;
		public System.TimeSpan FirstPromptTime;
		public System.TimeSpan RepeatInterval;
		
		//--------------------------------------------------------------------------------
		//--------------------------------------------------------------------------------
		public BpSettings() 
		{
			m_Version = BpSettingsVERSION;
			Enable = false;
			// Both spans start at zero ticks, so a new schedule has no delay and no repeat until
			// they are set.
			FirstPromptTime = new System.TimeSpan(0);
			RepeatInterval = new System.TimeSpan(0);
		}
		//--------------------------------------------------------------------------------
		//--------------------------------------------------------------------------------
		private BpSettings(SerializationInfo info, StreamingContext context)
		{
			// There is no version branch here, so every key GetObjectData writes must be present;
			// a missing key makes GetInt32 or GetValue throw SerializationException.
			m_Version = info.GetInt32("m_Version");
			Enable = info.GetBoolean("Enable");
			FirstPromptTime = (TimeSpan)info.GetValue("FirstPromptTime", typeof(System.TimeSpan));
			RepeatInterval = (TimeSpan)info.GetValue("RepeatInterval", typeof(System.TimeSpan));
		}

		// --------------------------------------------
		// --------------------------------------------
		public BpSettings(bool Ena, System.TimeSpan FirstPrompt,System.TimeSpan RptInt)
		{
			m_Version = BpSettingsVERSION;
			Enable = Ena;
			FirstPromptTime = FirstPrompt;
			RepeatInterval = RptInt;
		}
		// --------------------------------------------
		// --------------------------------------------
		public void GetObjectData (SerializationInfo info, StreamingContext context)
		{
            info.AddValue("m_Version", m_Version);
			info.AddValue("Enable", Enable);
			// The TimeSpan is stored boxed with its declared type so the GetValue cast in the
			// constructor gets a TimeSpan back.
			info.AddValue("FirstPromptTime", (object)(FirstPromptTime), typeof(System.TimeSpan));
			info.AddValue("RepeatInterval", (object)(RepeatInterval), typeof(System.TimeSpan));
		}
	}
}
