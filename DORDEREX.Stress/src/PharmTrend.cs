namespace DORDEREX.Stress
{
	using System;
	using System.Runtime.Serialization;


	/// <summary>
	/// This is a serializable structure that holds the pharmacologic parameters
	/// for trend data plotting.  The TrendStore routines will create one of these
	/// structures to hold the pharmacologic parameters for the test, once per second.
	/// This will be used to store data to disk, and to recreate a trend screen.
	/// It is a copy of the TrendStore structure, plus the addition of required
	/// serialization methods.
	/// </summary>
	[Serializable] internal class PharmTrend:DeviceTrend, ISerializable
	{
		private const short PharmTrendVERSION = 1;
		private short m_PharmTrendVersion;
		/// <summary>
		/// Units text for the dose, shown as the plot units. It stays empty until PharmUnits is
		/// set.
		/// </summary>
		private String m_strUnits;
		public short[] Dose;


		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="MaxStoredSeconds">The maximum storage length, in seconds</param>
		public PharmTrend(int MaxStoredSeconds):base(MaxStoredSeconds)
		{
			m_PharmTrendVersion = PharmTrendVERSION;
			Dose = new short[MaxStoredSeconds];
			// A single parameter, Dose, at index 0.
			m_NumParam = 1;
			m_strUnits = "";
		}


		private PharmTrend(SerializationInfo info, StreamingContext context):base(info, context)
		{
			m_PharmTrendVersion = info.GetInt16("m_PharmTrendVersion");
			Dose = (short[]) info.GetValue("Dose", typeof(short[]));
			// The units are saved with the trend, so a reloaded test shows the same units without
			// setting PharmUnits again.
			m_strUnits = info.GetString("m_strUnits");
			m_NumParam = 1;
		}


		/// <summary>
		/// This function will resize TrendStore to a given length
		/// </summary>
		/// <param name="Len">The new length of the trend data storage.</param>
		public override void CompactTrend(int Len)
		{
			Dose = CopyShortArray(Dose, Len);
		}

		/// <summary>
		/// Function to store trend data into a given trend point.
		/// </summary>
		/// <param name="Idx">Trend point index</param>
		/// <param name="CurSpeed">Speed, in MPH</param>
		/// <param name="CurGrade">Grade, in percent</param>
		/// <param name="CurMets">METS</param>
		/// <param name="CurWatts">Ergometer workload, in watts</param>
		/// <param name="CurDose">Pharmacologic dose, in mg</param>
		/// <param name="ManualMode">True if the treadmill was in manual mode, false if not</param>
		/// <param name="StageHold">True if the treadmill as in StageHold mode, false if not</param>
		public override void StoreTrendData(int Idx, double CurSpeed, double CurGrade, int CurMets,
			int CurWatts, double CurDose, bool ManualMode, bool StageHold)
		{
			// There is no explicit range check and no status word here; an out-of-range Idx fails
			// on the array access. The cast drops fractions, so a dose of 2.7 is stored as 2.
			Dose[Idx] = (short) CurDose;
		}

		/// <summary>
		/// Function to get a parameter label and units for use in forming a table, prior to
		/// plotting.
		/// </summary>
		/// <param name="ParamIdx">The index of the paremeter</param>
		/// <param name="UsingMetric">True if measurements display should use metric, false if not</param>
		/// <param name="Label">Returned parameter label</param>
		/// <param name="Units">Returned dimensional units</param>
		/// <param name="DecimalPlaces">Returned number of decimal places for displaying the value</param>
		public override void GetLabelAndUnits(int ParamIdx, bool UsingMetric,
			ref String Label, ref String Units, ref int DecimalPlaces)
		{
			// ParamIdx is not checked, because there is only one parameter to describe.
			Label = GenFunc.LoadString("Dose");
			Units = m_strUnits;
			DecimalPlaces = 0;
		}

		/// <summary>
		/// Function to return the numeric parameter value, used in forming a table prior to plotting.
		/// </summary>
		/// <param name="ParamIdx">Parameter index</param>
		/// <param name="Idx">Trend point index</param>
		/// <param name="UsingMetric">True if measurements display should use metric, false if not</param>
		/// <returns>The parameter value for the specified parameter and trend point</returns>
		public override double GetParamValue(int ParamIdx, int Idx, bool UsingMetric)
		{
			// ParamIdx and UsingMetric are ignored; the dose is returned as stored.
			if (Idx >= Dose.Length)
				throw new IndexOutOfRangeException("In PharmTrend.GetParamValue, parameter Idx is out of range");
			return Dose[Idx];
		}


		public override int TrendLength
		{
			get {return Dose.Length;}
		}

		/// <summary>
		/// Write-only; the value is read back only through GetLabelAndUnits.
		/// </summary>
		public String PharmUnits
		{
			set {m_strUnits = value;}
		}


		/// <summary>
		/// Function to return the data memebers of this structure for free formatting prior
		/// to saving to disk.
		/// </summary>
		/// <param name="info">The serialization info object, to be filled by this routine</param>
		/// <param name="context">A user defined parameter, not used here</param>
		public override void GetObjectData(SerializationInfo info, StreamingContext context)
		{
			// Base fields first, then the keys that the private constructor reads back.
			base.GetObjectData(info, context);
			info.AddValue("m_PharmTrendVersion", m_PharmTrendVersion);
			info.AddValue("Dose", Dose, typeof(short[]));
			info.AddValue("m_strUnits", m_strUnits);
		}
	}
}
