namespace DORDEREX.Stress
{
	using System;
	using System.Runtime.Serialization;


	/// <summary>
	/// This is a serializable structure that holds the treadmill trend data.  The
	/// TrendStore routines will create one of these structures to hold the treadmill
	/// parameters for the test, once per second.  This will be used to store data to
	/// disk, and to recreate a trend screen.  It is a copy of the TrendStore
	/// structure, plus the addition of required serialization methods.
	/// </summary>
	[Serializable] internal class TreadmillTrend:DeviceTrend, ISerializable
	{
		private const short TreadmillTrendVERSION = 1;
		private short m_TreadmillTrendVersion;
		public float[] Speed;
		public float[] Grade;
		public short[] Mets;
		public short[] Status;		//This will be indexed identically to the trend storage in TrendStore


		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="MaxStoredSeconds">The maximum storage length, in seconds</param>
		public TreadmillTrend(int MaxStoredSeconds):base(MaxStoredSeconds)
		{
			m_TreadmillTrendVersion = TreadmillTrendVERSION;
			Speed = new float[MaxStoredSeconds];
			Grade = new float[MaxStoredSeconds];
			Mets = new short[MaxStoredSeconds];
			Status = new short[MaxStoredSeconds];
			// Parameter index 0 is Speed, 1 is Grade and 2 is METS. The switches below depend on
			// this order.
			m_NumParam = 3;
		}


		private TreadmillTrend(SerializationInfo info, StreamingContext context):base(info,context)
		{
			m_TreadmillTrendVersion = info.GetInt16("m_TreadmillTrendVersion");
			Speed = (float[]) info.GetValue("Speed", typeof(float[]));
			Grade = (float[]) info.GetValue("Grade", typeof(float[]));
			Mets = (short[]) info.GetValue("Mets", typeof(short[]));
			Status = (short[]) info.GetValue("Status", typeof(short[]));
			// Not stored in the stream, so it is set again after load.
			m_NumParam = 3;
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
			// Only the upper bound is tested; a negative Idx is caught by the array access itself.
			if (Idx >= Speed.Length)
				throw new IndexOutOfRangeException("In TreadmillTrend.StoreTrendData, the Idx parameter is out of range");
			// Doubles are narrowed to float, which keeps about 7 significant digits. That is ample
			// for a speed or grade with one decimal.
			Speed[Idx] = (float) CurSpeed;
			Grade[Idx] = (float) CurGrade;
			Mets[Idx] = (short) CurMets;
			// The status element is passed by ref, so the flags land directly in the array slot
			// for this second.
			SetStatus(ref Status[Idx], ManualMode, StageHold);
		}

		/// <summary>
		/// Function that indicates if a given trend point is tagged as coming from manual mode
		/// </summary>
		/// <param name="Idx">The trend point index of interest</param>
		/// <returns>true for manual mode, false otherwise</returns>
		public override bool IsManualMode(int Idx)
		{
			if (Idx >= Speed.Length)
				throw new IndexOutOfRangeException("In TreadmillTrend.IsManualMode, the Idx parameter is out of range");
			if ((Status[Idx] & ManualModeMask) == ManualModeMask)
				return true;
			else
				return false;
		}


		/// <summary>
		/// This function will resize TrendStore to a given length
		/// </summary>
		/// <param name="Len">The new length of the trend data storage.</param>
		public override void CompactTrend(int Len)
		{
			// All four arrays take the same Len, because TrendLength reads Speed alone.
			Speed = CopyFloatArray(Speed, Len);
			Grade = CopyFloatArray(Grade, Len);
			Mets = CopyShortArray(Mets, Len);
			Status = CopyShortArray(Status, Len);
		}

		/// <summary>
		/// Function to get a parameter label and units for use in forming a table, prior to
		/// plotting.
		/// </summary>
		/// <param name="ParamIdx">The index of the paremeter</param>
		/// <param name="UsingMetric">True if measurements display should use metric,
		/// false if not</param>
		/// <param name="Label">Returned parameter label</param>
		/// <param name="Units">Returned dimensional units</param>
		/// <param name="DecimalPlaces">Returned number of decimal places for displaying the value</param>
		public override void GetLabelAndUnits(int ParamIdx, bool UsingMetric,
			ref String Label, ref String Units, ref int DecimalPlaces)
		{
			if (ParamIdx >= m_NumParam)
				throw new IndexOutOfRangeException("In TreadmillTrend.GetLabelAndUnits, parameter ParamIdx is out of range");
			switch(ParamIdx)
			{
				case 0:		//Speed
					// Only speed has a metric unit. GetParamValue does the matching conversion for
					// the same index.
					if (UsingMetric)
						Units = "KPH";
					else
						Units = "MPH";
					// Speed and Grade labels come from GenFunc.LoadString; METS is a fixed string.
					Label = GenFunc.LoadString("Speed");
					DecimalPlaces = 1;
					break;
				case 1:		//Grade
					Label = GenFunc.LoadString("Grade");
					Units = "%";
					DecimalPlaces = 1;
					break;
				case 2:		//METS
					Label = "METS";
					Units = "";
					DecimalPlaces = 0;
					break;
			}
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
			if (ParamIdx >= m_NumParam)
				throw new IndexOutOfRangeException("In TreadmillTrend.GetParamValue, parameter ParamIdx is out of range");
			// TrendLength is Speed.Length. The other arrays are assumed to be the same length.
			if (Idx >= TrendLength)
				throw new IndexOutOfRangeException("In TreadmillTrend.GetParamValue, parameter Idx is out of range");
			double Val = 0;
			switch(ParamIdx)
			{
				case 0:		//Speed
					Val = Speed[Idx];
					if (UsingMetric)
						Val *= 1.62;
					break;
				case 1:		//Grade
					Val = Grade[Idx];
					break;
				case 2:		//METS
					Val = Mets[Idx];
					break;
			}
			return Val;
		}


		/// <summary>
		/// Property to return the current trend length
		/// </summary>
		public override int TrendLength
		{
			get {return Speed.Length;}
		}


		/// <summary>
		/// Function to return the data memebers of this structure for free formatting prior
		/// to saving to disk.
		/// </summary>
		/// <param name="info">The serialization info object, to be filled by this routine</param>
		/// <param name="context">A user defined parameter, not used here</param>
		public override void GetObjectData(SerializationInfo info, StreamingContext context)
		{
			// The base writes m_Version first; the names here stay distinct from it.
			base.GetObjectData(info, context);
			info.AddValue("m_TreadmillTrendVersion", m_TreadmillTrendVersion);
			info.AddValue("Speed", Speed, typeof(float[]));
			info.AddValue("Grade", Grade, typeof(float[]));
			info.AddValue("Mets", Mets, typeof(short[]));
			info.AddValue("Status", Status, typeof(short[]));
		}

	}
}
