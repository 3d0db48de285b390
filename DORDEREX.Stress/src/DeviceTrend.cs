namespace DORDEREX.Stress
{
	using System;
	using System.Runtime.Serialization;


	/// <summary>
	/// This is the the base class for the serializable trend data.  This class
	/// contains the virtual methods that should be overridden.
	/// </summary>
	[Serializable] internal class DeviceTrend:ISerializable
	{
		private const short DeviceTrendVERSION = 1;
		/// <summary>
		/// Bit flags ORed into each trend point's status word. Both set gives 3.
		/// </summary>
		protected const short ManualModeMask = 0x0001;
		protected const short StageHoldMask = 0x0002;
		private short m_Version;
		protected int m_NumParam;


		/// <summary>
		/// The length is not used here; each derived class allocates its own per-second arrays of
		/// this size.
		/// </summary>
		public DeviceTrend(int MaxStoredSeconds)
		{
			m_Version = DeviceTrendVERSION;
			m_NumParam = 0;
		}


		/// <summary>
		/// Protected so the derived deserialization constructors can chain to it and read the
		/// shared version first.
		/// </summary>
		protected DeviceTrend(SerializationInfo info, StreamingContext context)
		{
			m_Version = info.GetInt16("m_Version");
			m_NumParam = 0;			//Derived class has to fill this in.
		}


		public virtual void StoreTrendData(int Idx, double CurSpeed, double CurGrade, int CurMets,
			int CurWatts, double CurDose, bool ManualMode, bool StageHold)
		{
			//Virtual function
		}

		/// <summary>
		/// Replaces the whole word instead of merging, so flags from an earlier store at the same
		/// index never carry over.
		/// </summary>
		protected void SetStatus(ref short StatusWord, bool ManualMode, bool StageHold)
		{
			StatusWord = 0;
			if (ManualMode)
				StatusWord |= ManualModeMask;
			if (StageHold)
				StatusWord |= StageHoldMask;
		}

		/// <summary>
		/// Function that indicates if a given trend point is tagged as coming from manual mode
		/// </summary>
		/// <param name="Idx">The trend point index of interest</param>
		/// <returns>true for manual mode, false otherwise</returns>
		public virtual bool IsManualMode(int Idx)
		{
			return false;
		}


		/// <summary>
		/// Len 0 gives an empty array. Len must not exceed SrcArray.Length, or Array.Copy throws
		/// ArgumentException.
		/// </summary>
		protected short[] CopyShortArray(short[] SrcArray, int Len)
		{
			short[] DestArray = new short[Len];
			if (Len > 0)
				Array.Copy(SrcArray, DestArray, Len);
			return DestArray;
		}

		protected float[] CopyFloatArray(float[] SrcArray, int Len)
		{
			float[] DestArray = new float[Len];
			if (Len > 0)
				Array.Copy(SrcArray, DestArray, Len);
			return DestArray;
		}

		/// <summary>
		/// Derived classes trim every per-second array to the same Len so the arrays stay
		/// index-aligned.
		/// </summary>
		public virtual void CompactTrend(int Len)
		{
			//Virtual function
		}

		public int NumParam
		{
			get {return m_NumParam;}
		}

		public virtual void GetLabelAndUnits(int ParamIdx, bool UsingMetric,
			ref String Label, ref String Units, ref int DecimalPlaces)
		{
			Label = "";
			Units = "";
			DecimalPlaces = 0;
		}


		/// <summary>
		/// Gets the parameter value at a given trend point.
		/// </summary>
		/// <param name="ParamIdx">The index of the parameter</param>
		/// <param name="Idx">The index of the trend point</param>
		/// <param name="UsingMetric">True if measurements display should use metric, false if not</param>
		/// <returns></returns>
		public virtual double GetParamValue(int ParamIdx, int Idx, bool UsingMetric)
		{
			return 0;
		}


		public virtual int TrendLength
		{
			get {return 0;}
		}


		/// <summary>
		/// Writes only the base version; derived overrides call this first and then add their own
		/// keys.
		/// </summary>
		public virtual void GetObjectData(SerializationInfo info, StreamingContext context)
		{
			info.AddValue("m_Version", m_Version);
		}
	}
}
