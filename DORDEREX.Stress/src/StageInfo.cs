namespace DORDEREX.Stress
{
	using System;
	using System.Runtime.Serialization;


	/// <summary>
	/// This is a serializable version of the STAGE_INFO structure.
	/// This structure is used to pass information to the TestCtrl
	/// about test stages.  Times used are number of seconds relative
	/// to the start of the test.
	/// </summary>
	[Serializable] internal class StageInfo:ISerializable
	{
		/// <summary>
		/// Stored per object so a later layout can be told apart from files written with version 1.
		/// </summary>
		private const int StageInfoVERSION = 1;
		private short m_Version;
		public String StageName;
		/// <summary>
		/// Seconds relative to test start; a short caps this at 32767 seconds.
		/// </summary>
		public short StartTime;
		public short StopTime;


		public StageInfo()
		{
			m_Version = StageInfoVERSION;
			StageName = "";
			StartTime = 0;
			StopTime = 0;
		}

		/// <summary>
		/// Keys here must match those in GetObjectData one for one.
		/// </summary>
		private StageInfo(SerializationInfo info, StreamingContext context)
		{
			m_Version = info.GetInt16("m_Version");
			StageName = info.GetString("StageName");
			StartTime = info.GetInt16("StartTime");
			StopTime = info.GetInt16("StopTime");
		}

		public void GetObjectData(SerializationInfo info, StreamingContext context)
		{
			info.AddValue("m_Version", m_Version);
			info.AddValue("StageName", StageName);
			info.AddValue("StartTime", StartTime);
			info.AddValue("StopTime", StopTime);
		}


	}

}
