namespace DORDEREX.Stress
{
	/// <summary>
	/// FIR Filter.
	/// </summary>
	internal class FirFilter
	{
		/// <summary>
		/// The array passed in is kept, not copied, so later changes to it by the caller alter this
		/// filter.
		/// </summary>
		private double [] m_Coefs;	// pointer for filter's coefficients
		private int		m_NumTaps;	// # of taps in filter
		private double [] m_Delay;	// pointer for delay array

		// constructor
		public FirFilter(ref double [] Coefs)
		{
			m_Coefs = Coefs;
			m_NumTaps = Coefs.Length;
			m_Delay = new double[m_NumTaps];
			this.Init();
		}

		public void Init()
		{
			// clear the delay array
			for (int j=0; j<m_NumTaps; j++)
				m_Delay[j] = 0.0;
		}

		// set coefficients
		public double [] Coefs
		{
			// Tap count and delay length stay as set in the constructor, so a new array must be at
			// least that long.
			set {m_Coefs = value;}
		}

		/// <summary>
		/// Slot 0 holds the oldest sample and the last slot the newest, and each is weighted by the
		/// coefficient of the same index. An empty coefficient array makes the index -1 access
		/// throw.
		/// </summary>
		public double DoFilter(double InPt)
		{
			double	Sum = 0;
			double	NewPt;
			int		i;

			for (i=0; i <= m_NumTaps-2; i++)
			{
				m_Delay[i] = m_Delay[i+1];
				Sum += m_Delay[i] * m_Coefs[i];
			}

			m_Delay[m_NumTaps-1] = InPt;
			Sum += m_Delay[m_NumTaps-1] * m_Coefs[m_NumTaps-1];
				
			NewPt = Sum;
			return (NewPt);		// return the new data point value
		}
	}
}
