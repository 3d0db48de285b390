namespace DORDEREX.Stress
{
	using System;
	using System.Runtime.Serialization;


	/// <summary>
	/// This is a serializable structure that holds the ergometer parameters
	/// for trend data plotting.  The TrendStore routines will create one of these
	/// structures to hold the treadmill parameters for the test, once per second.
	/// This will be used to store data to disk, and to recreate a trend screen.
	/// It is a copy of the TrendStore structure, plus the addition of required
	/// serialization methods.
	/// </summary>
	[Serializable] internal class ErgoTrend:DeviceTrend, ISerializable
	{
		private const short ErgoTrendVERSION = 1;
		private short m_ErgoTrendVersion;
		public short[] Watts;
		public short[] Mets;
		public short[] Status;		//This will be indexed identically to the trend storage in TrendStore


		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="MaxStoredSeconds">The maximum storage length, in seconds</param>
		public ErgoTrend(int MaxStoredSeconds):base(MaxStoredSeconds)
		{
			m_ErgoTrendVersion = ErgoTrendVERSION;
			Watts = new short[MaxStoredSeconds];
			Mets = new short[MaxStoredSeconds];
			Status = new short[MaxStoredSeconds];
			// Parameter index 0 is Watts and 1 is METS. This count must match the switch cases in
			// GetLabelAndUnits and GetParamValue.
			m_NumParam = 2;
		}


		private ErgoTrend(SerializationInfo info, StreamingContext context):base(info, context)
		{
			m_ErgoTrendVersion = info.GetInt16("m_ErgoTrendVersion");
			Watts = (short[]) info.GetValue("Watts", typeof(short[]));
			Mets = (short[]) info.GetValue("Mets", typeof(short[]));
			Status = (short[]) info.GetValue("Status", typeof(short[]));
			// Not stored in the stream, so it is set again after load.
			m_NumParam = 2;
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
			// Only the upper bound is tested here. A negative Idx still fails on the array access,
			// with the runtime's own IndexOutOfRangeException.
			if (Idx >= Watts.Length)
				throw new IndexOutOfRangeException("In ErgoTrend.StoreTrendData, the Idx parameter is out of range");
			// The casts drop any fraction. In the default unchecked context, values above 32767
			// wrap, so 40000 would be stored as -25536.
			Watts[Idx] = (short) CurWatts;
			Mets[Idx] = (short) CurMets;
			// The status element is passed by ref, so SetStatus writes straight into the array
			// slot.
			SetStatus(ref Status[Idx], ManualMode, StageHold);
		}

		/// <summary>
		/// Function that indicates if a given trend point is tagged as coming from manual mode
		/// </summary>
		/// <param name="Idx">The trend point index of interest</param>
		/// <returns>true for manual mode, false otherwise</returns>
		public override bool IsManualMode(int Idx)
		{
			if (Idx >= Watts.Length)
				throw new IndexOutOfRangeException("In ErgoTrend.IsManualMode, the Idx parameter is out of range");
			// Tests only the manual-mode bit, so a StageHold bit in the same word does not change
			// the result.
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
			// All three arrays are cut to the same Len. TrendLength reads Watts.Length, so Mets
			// and Status have to match it or later indexing breaks.
			Watts = CopyShortArray(Watts, Len);
			Mets = CopyShortArray(Mets, Len);
			Status = CopyShortArray(Status, Len);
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
			if (ParamIdx >= m_NumParam)
				throw new IndexOutOfRangeException("In ErgoTrend.GetLabelAndUnits, the ParamIdx parameter is out of range");
			// UsingMetric is ignored; neither watts nor METS has a metric form.
			switch(ParamIdx)
			{
				case 0:
					Label = "Watts";
					Units = "";
					DecimalPlaces = 0;
					break;
				case 1:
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
			// Watts.Length stands in for all three arrays, which CompactTrend keeps the same
			// length.
			if (Idx >= Watts.Length)
				throw new IndexOutOfRangeException("In ErgoTrend.GetParamValue, the Idx parameter is out of range");
			if (ParamIdx >= m_NumParam)
				throw new IndexOutOfRangeException("In ErgoTrend.GetParamValue, the ParamIdx parameter is out of range");
			// Stays 0 only if the switch matches nothing, which the ParamIdx check above rules out
			// for indices 0 and 1.
			double Val = 0;
			switch(ParamIdx)
			{
				case 0:		//Watts
					Val = Watts[Idx];
					break;
				case 1:		//METS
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
			get {return Watts.Length;}
		}


		/// <summary>
		/// Function to return the data memebers of this structure for free formatting prior
		/// to saving to disk.
		/// </summary>
		/// <param name="info">The serialization info object, to be filled by this routine</param>
		/// <param name="context">A user defined parameter, not used here</param>
		public override void GetObjectData(SerializationInfo info, StreamingContext context)
		{
			// The base version is written first. Derived keys use their own names so they do not
			// collide with the base's m_Version.
			base.GetObjectData(info, context);
			info.AddValue("m_ErgoTrendVersion", m_ErgoTrendVersion);
			info.AddValue("Watts", Watts, typeof(short[]));
			info.AddValue("Mets", Mets, typeof(short[]));
			info.AddValue("Status", Status, typeof(short[]));
		}

	}
}
