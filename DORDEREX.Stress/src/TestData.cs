/*
 * Holds a stress test's descriptive settings and saves them by name through custom serialization:
 * the people involved, date, test type, protocol, medication and dose units, ST measurement point,
 * interval and 12-lead flag. GetObjectData writes thirteen named values, and the private
 * constructor reads the same thirteen back. A field added to one must be added to the other.
 */
namespace DORDEREX.Stress
{
	using System;
	using System.Runtime.Serialization;


	[Serializable] internal class TestData:ISerializable
	{
		private const short TestDataVERSION = 1;
		private short m_Version;
		public String Indication;
		public String RequestedBy;
		public String PerformedBy;
		public String SupervisedBy;
		public System.DateTime TestDate;
		public TestType TestType;
		public String Protocol;
		public String PharmMedication;
		public String DoseUnits;
		public ST_MEAS_POINT UserSTMeasPt;
		public short UserDefinedInterval;
		public bool Standard12Lead;


		/// <summary>
		/// A new instance never has null strings. TestDate starts at tick zero (year 1), the
		/// interval at 60 and Standard12Lead at true.
		/// </summary>
		public TestData()
		{
			m_Version = TestDataVERSION;
			Indication = "";
			RequestedBy = "";
			PerformedBy = "";
			SupervisedBy = "";
			TestDate = new System.DateTime(0);
			TestType = TestType.Treadmill;
			Protocol = "";
			PharmMedication = "";
			DoseUnits = "";
			UserSTMeasPt = ST_MEAS_POINT.J_60;
			UserDefinedInterval = 60;
			Standard12Lead = true;
		}

		/// <summary>
		/// Values are matched by key, not by position, so the order of reads does not matter, but a
		/// missing key throws.
		/// </summary>
		private TestData(SerializationInfo info, StreamingContext context)
		{
			m_Version = info.GetInt16("m_Version");
			Indication = info.GetString("Indication");
			RequestedBy = info.GetString("RequestedBy");
			PerformedBy = info.GetString("PerformedBy");
			SupervisedBy = info.GetString("SupervisedBy");
			TestDate = (DateTime) info.GetValue("TestDate", typeof(DateTime));
			// Enum values come back as objects through GetValue and are cast to their enum types.
			TestType = (TestType) info.GetValue("TestType", typeof(TestType));
			Protocol = info.GetString("Protocol");
			PharmMedication = info.GetString("PharmMedication");
			DoseUnits = info.GetString("DoseUnits");
			UserSTMeasPt = (ST_MEAS_POINT) info.GetValue("UserSTMeasPt", typeof(ST_MEAS_POINT));
			UserDefinedInterval = info.GetInt16("UserDefinedInterval");
			Standard12Lead = info.GetBoolean("Standard12Lead");
		}


		public void GetObjectData(SerializationInfo info, StreamingContext context)
		{
			info.AddValue("m_Version", m_Version);
			info.AddValue("Indication", Indication);
			info.AddValue("RequestedBy", RequestedBy);
			info.AddValue("PerformedBy", PerformedBy);
			info.AddValue("SupervisedBy", SupervisedBy);
			info.AddValue("TestDate", TestDate, typeof(DateTime));
			info.AddValue("TestType", TestType, typeof(TestType));
			info.AddValue("Protocol", Protocol);
			info.AddValue("PharmMedication", PharmMedication);
			info.AddValue("DoseUnits", DoseUnits);
			info.AddValue("UserSTMeasPt", UserSTMeasPt, typeof(ST_MEAS_POINT));
			info.AddValue("UserDefinedInterval", UserDefinedInterval);
			info.AddValue("Standard12Lead", Standard12Lead);
		}
	}
}
