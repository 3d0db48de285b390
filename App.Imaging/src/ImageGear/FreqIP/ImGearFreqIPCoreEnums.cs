namespace ImageGear.FreqIP
{
	/// <summary>
	/// Specifies the direction of an FFTW transform.
	/// </summary>
	internal enum FFTWDirection : int
	{
		/// <summary>
		/// The sign matches FFTW's exponent convention, so forward uses e^(-i...) and backward
		/// e^(+i...); renumbering would flip the transform direction passed to the native planner.
		/// </summary>
		Forward = -1,
		Backward = 1,
	}

	/// <summary>
	/// Specifies the FFTW planner flags.
	/// </summary>
	[System.Flags]
	internal enum FFTWFlags : uint
	{
		/// <summary>
		/// Values mirror FFTW's native planner flag bits and are passed through unchanged, so each
		/// must stay at its exact bit position.
		/// </summary>
		Measure = 0u,
		/// <summary>
		/// DestroyInput and PreserveInput are opposite requests and are not meant to be combined.
		/// </summary>
		DestroyInput = 1u,
		Unaligned = 2u,
		ConserveMemory = 4u,
		Exhaustive = 8u,
		PreserveInput = 16u,
		Patient = 32u,
		/// <summary>
		/// Estimate, Patient and Exhaustive choose how hard the planner searches; only one of them
		/// is meaningful at a time.
		/// </summary>
		Estimate = 64u,
	}

	/// <summary>
	/// Defines the cooperative object conversion types.
	/// </summary>
	public enum ImGearCoObjConvType
	{
		/// <summary>
		/// Real part of a complex number
		/// </summary>
		REAL,                     
		/// <summary>
		/// Imaginary part of a complex number
		/// </summary>
		IMAGINARY,                
		/// <summary>
		/// Magnitude of a complex number
		/// </summary>
		MAGNITUDE,                
		/// <summary>
		/// Phase of a complex number
		/// </summary>
		PHASE,                    
		/// <summary>
		/// Logarithm of Magnitude
		/// </summary>
		LOGMAG,                   
		/// <summary>
		/// 1 plus the logarithm of Magnitude
		/// </summary>
		LOGMAGP1,                 
		/// <summary>
		/// Square of Magnitude
		/// </summary>
		MAGSQ,                    
		/// <summary>
		/// Logarithm of Square of Magnitude
		/// </summary>
		LOGMAGSQ,                 
		/// <summary>
		/// 1 plus Logarithm of Square of Magnitude
		/// </summary>
		LOGMAGSQP1,               
	}

	/// <summary>
	/// Specifies the scaling method when obtaining the inverse Fourier transform.
	/// </summary>
	public enum ImGearFFTScalingMethods
	{
		/// <summary>
		/// Unity: no scaling factor will be applied
		/// </summary>
		UNITY,                 
		/// <summary>
		/// No scaling factor will be applied
		/// </summary>
		N,                     
		/// <summary>
		/// Divide forward transform by the square root of N and the
		/// backward transform by the square root of N
		/// </summary>
		SQRTN,                 
	}

	/// <summary>
	/// Defines the Frequency Domain Filters.
	/// </summary>
	public enum ImGearFreqIPFilterBrands
	{
		/// <summary>
		/// Sharp cutoff at predefined radius
		/// </summary>
		IDEAL,               // Sharp cutoff at predefined radius
		/// <summary>
		/// Smooth transition between blocked and passed frequencies
		/// </summary>
		BUTTERWORTH,         // Smooth transition between blocked and passed frequencies
		/// <summary>
		/// 2*r0/Width =1.16,1.11,1.062; H=0.5
		/// </summary>
		GAUSSIAN,            // 2*r0/Width =1.16,1.11,1.062; H=0.5
		/// <summary>
		/// H=.707
		/// </summary>
		CHEBYSHEV_I,         // H=.707
		/// <summary>
		/// H=.707
		/// </summary>
		CHEBYSHEV_II,        // H=.707
	}

	/// <summary>
	/// Specifies the transform directions.
	/// </summary>
	internal enum ImGearTransformDirections
	{
		/// <summary>
		/// FORWARD is zero, so a default-initialized direction means forward.
		/// </summary>
		FORWARD,                   // 0 forward
		INVERSE,                    // 1 inverse
	}

}
