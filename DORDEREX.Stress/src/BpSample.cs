namespace DORDEREX.Stress
{
	using System;
	using System.Runtime.Serialization;


	/// <summary>
	/// This is a serializable version of the BPSAMPLE structure.  This represents a single blood
	/// pressure reading with a date/time and with the corresponding test phase and stage.
	/// </summary>
	[Serializable] internal class BpSample:ISerializable
	{
		/// <summary>
		/// Written into every stream so the deserializing constructor can tell which layout of the
		/// fields it is reading.
		/// </summary>
		private const int BpSampleVERSION = 1;
		private short m_Version;
		public PhaseStageData PhaseAndStage;
		public short Systolic;
		public short Diastolic;
		public short HR;
		public short DP;


		public BpSample()
		{
			m_Version = BpSampleVERSION;
			PhaseAndStage = new PhaseStageData();
			Systolic = 0;
			Diastolic = 0;
			HR = 0;
			DP = 0;
		}

		/// <summary>
		/// Called by the formatter on load. Each key must match the one written in GetObjectData
		/// exactly, or GetInt16/GetValue throws SerializationException.
		/// </summary>
		private BpSample(SerializationInfo info, StreamingContext context)
		{
			m_Version = info.GetInt16("m_Version");
			PhaseAndStage = (PhaseStageData) info.GetValue("PhaseAndStage", typeof(PhaseStageData));
			Systolic = info.GetInt16("Systolic");
			Diastolic = info.GetInt16("Diastolic");
			HR = info.GetInt16("HR");
			DP = info.GetInt16("DP");
		}

		public void GetObjectData(SerializationInfo info, StreamingContext context)
		{
			info.AddValue("m_Version", m_Version);
			// Nested PhaseStageData is serialized as part of this object's graph, so that type
			// must be serializable as well.
			info.AddValue("PhaseAndStage", PhaseAndStage, typeof(PhaseStageData));
			info.AddValue("Systolic", Systolic);
			info.AddValue("Diastolic", Diastolic);
			info.AddValue("HR", HR);
			info.AddValue("DP", DP);
		}


	}
}
