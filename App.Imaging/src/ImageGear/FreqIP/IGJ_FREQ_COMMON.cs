/*
 * Exposes the frequency-domain operations as static entry points. Each one first requires the FFTW
 * library to be initialized, then asks a shared verifier whether the input suits the operation,
 * and only then hands the work to the FourierTransform classes. The verifier limits the spatial
 * filters and the restorations to 8-bit single-channel grayscale pages. It limits convolution and
 * forward transforms from images to single-channel grayscale at 8, 16 or 32 bits, and accepts
 * complex objects whose IsValid returns true. Failures go through ImGearException.ThrowError with
 * an error code that depends on the kind of input.
 */
using ImageGear.Core;


namespace ImageGear.FreqIP
{
/// <summary>
/// Holds stateless predicates, one per ImGearFrequencyProcessing operation; callers outside the
/// assembly reach it through the static Verifier property, since its constructor is internal.
/// </summary>
public sealed class ImGearFrequencyProcessingVerifier
{
	internal ImGearFrequencyProcessingVerifier()
	{
	}
	/// <summary>
	/// A page is valid when it is non-null and its DIB is not empty; both grayscale checks below
	/// start from this test.
	/// </summary>
	internal bool IsPageValid(ImGearRasterPage page)
	{
		if(page == null || (page.DIB.IsEmpty()) )
			return false;
		
		return true;
	}

	/// <summary>
	/// Accepts only the grayscale colour space with exactly one channel at bit depth 8.
	/// </summary>
	bool IsGrayscale8BitPage(ImGearRasterPage page)
	{
		if(!IsPageValid(page))
			return false;
		ImGearColorSpace cs = page.DIB.ColorSpace;
		int		cc=page.DIB.ChannelCount;
		int		bd = page.DIB.BitDepth;
		if(cs.Value != ImGearColorSpaceIDs.Grayscale || cc != 1 || bd != 8)
			return false;
		
		return true;
	}

	/// <summary>
	/// Works like the 8-bit check but also accepts 16- and 32-bit single-channel grayscale; it is
	/// used for convolution and for forward transforms built from an image.
	/// </summary>
	bool IsGrayscalePage(ImGearRasterPage page)
	{
		
		if(!IsPageValid(page))
			return false;		
		ImGearColorSpace cs = page.DIB.ColorSpace;
		int		cc=page.DIB.ChannelCount;
		int		bd = page.DIB.BitDepth;
		if(cs.Value != ImGearColorSpaceIDs.Grayscale || cc != 1 ||
			( bd != 8 && bd != 16 && bd != 32) )
			return false;
		
		return true;
	}

	/// <summary>
	/// All four spatial-filter checks share the 8-bit rule.
	/// </summary>
	public bool CanApplyLowPassFilter(ImGearRasterPage page)
	{
		return IsGrayscale8BitPage(page);
	}

	public bool CanApplyHighPassFilter(ImGearRasterPage page)
	{
		return IsGrayscale8BitPage(page);
	}

	public bool CanApplyBandPassFilter(ImGearRasterPage page)
	{
		return IsGrayscale8BitPage(page);
	}

	public bool CanApplyBandStopFilter(ImGearRasterPage page)
	{
		return IsGrayscale8BitPage(page);
	}

	/// <summary>
	/// Convolution accepts the wider grayscale range of 8, 16 or 32 bits.
	/// </summary>
	public bool CanApplyConvolve(ImGearRasterPage page)
	{
		return IsGrayscalePage(page);
	}

	/// <summary>
	/// Every complex-object check defers entirely to the object's own IsValid.
	/// </summary>
	public bool CanApplyForwardFFT(ImGearComplexObject value)
	{
		return value.IsValid();
	}

	/// <summary>
	/// The cast to ImGearRasterPage throws InvalidCastException when the page is another ImGearPage
	/// type, rather than returning false.
	/// </summary>
	public bool CanApplyForwardFFTFromImage(ImGearPage page)
	{
		return IsGrayscalePage((ImGearRasterPage) page);
	}

	public bool CanApplyInverseFFT(ImGearComplexObject value)
	{
		return value.IsValid();
	}

	public bool CanApplyInverseFFTToImage(ImGearComplexObject value)
	{
		return value.IsValid();
	}

	public bool CanApplyForwardDCT(ImGearComplexObject value)
	{
		return value.IsValid();
	}

	public bool CanApplyForwardDCTFromImage(ImGearPage page)
	{
		return IsGrayscalePage((ImGearRasterPage) page);
	}

	public bool CanApplyInverseDCT(ImGearComplexObject value)
	{
		return value.IsValid();
	}

	public bool CanApplyInverseDCTToImage(ImGearComplexObject value)
	{
		return value.IsValid();
	}

	public bool CanApplyForwardDST(ImGearComplexObject value)
	{
		return value.IsValid();
	}

	public bool CanApplyForwardDSTFromImage(ImGearPage page)
	{
		return IsGrayscalePage((ImGearRasterPage) page);
	}

	public bool CanApplyInverseDST(ImGearComplexObject value)
	{
		return value.IsValid();
	}

	public bool CanApplyInverseDSTToImage(ImGearComplexObject value)
	{
		return value.IsValid();
	}

	/// <summary>
	/// Both restoration checks use the same 8-bit rule as the spatial filters.
	/// </summary>
	public bool CanApplyWienerRestore(ImGearRasterPage page)
	{
		return IsGrayscale8BitPage(page);
	}

	public bool CanApplyInverseRestore(ImGearRasterPage page)
	{
		return IsGrayscale8BitPage(page);
	}
}

public sealed  class ImGearFrequencyProcessing
{
	/// <summary>
	/// A single verifier instance is created with the class and shared by every call.
	/// </summary>
	static ImGearFrequencyProcessingVerifier verifier = new ImGearFrequencyProcessingVerifier();

	/// <summary>
	/// The private constructor means the class is used only through its static members.
	/// </summary>
	ImGearFrequencyProcessing()
	{
		
	}

	public static ImGearFrequencyProcessingVerifier Verifier
	{
		get
		{
			return verifier;
		}
	}

	/// <summary>
	/// Every operation below reads this property first; it reports the state kept by FftwTransform,
	/// which InitializeFFTW sets.
	/// </summary>
	public static bool IsFFTWInitialized
	{
		get
		{
			return  FourierTransform.FftwTransform.IsFFTWInitialized;
		}
	}
	
	/// <summary>
	/// Forwards to the path overload with an empty path.
	/// </summary>
	public static bool InitializeFFTW()
	{
		return InitializeFFTW("");
	}
	
	/// <summary>
	/// Returns whatever InitializeWithPath reports, and callers should check it: every operation
	/// below reports FFTW_NOT_INITIALIZED until initialization succeeds.
	/// </summary>
	public static bool InitializeFFTW(string libraryPath)
	{
		return FourierTransform.FftwTransform.InitializeWithPath(libraryPath);
	}

	// filter
	public static void LowPassFilter(ImGearRasterPage page, ImGearFreqIPFilterBrands filterBrand,
		double cutoffFrequency, int filterOrder, double rippleFactor)
	{
		// The initialization check runs before the input check, so an uninitialized library is
		// reported even when the page is also unsuitable.
		if(!ImGearFrequencyProcessing.IsFFTWInitialized)
			ImGearException.ThrowError(ImGearErrorCodes.FFTW_NOT_INITIALIZED);
		
		if(!Verifier.CanApplyLowPassFilter(page) )
			ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
		
		// The filter object is built and applied in one step; the page is changed in place and
		// nothing is returned.
		FourierTransform.LowPassFilter obj = new FourierTransform.LowPassFilter(page, filterBrand, cutoffFrequency, filterOrder, rippleFactor);
				
		obj.ApplyFilter();
	}

	public static void HighPassFilter(ImGearRasterPage page, ImGearFreqIPFilterBrands filterBrand,
		double cutoffFrequency, int filterOrder, double rippleFactor)
	{
		if(!ImGearFrequencyProcessing.IsFFTWInitialized)
			ImGearException.ThrowError(ImGearErrorCodes.FFTW_NOT_INITIALIZED);
		
		if(!Verifier.CanApplyHighPassFilter(page) )
			ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);

		FourierTransform.HighPassFilter obj = new FourierTransform.HighPassFilter(page, filterBrand, cutoffFrequency, filterOrder, rippleFactor);
				
		obj.ApplyFilter();
	}

	public static void BandPassFilter(ImGearRasterPage page, ImGearFreqIPFilterBrands filterBrand,
		double lowerCutoffFrequency, double higherCutoffFrequency, int filterOrder, double rippleFactor)
	{
		if(!ImGearFrequencyProcessing.IsFFTWInitialized)
			ImGearException.ThrowError(ImGearErrorCodes.FFTW_NOT_INITIALIZED);
		
		if(!Verifier.CanApplyBandPassFilter(page) )
			ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);

		// Band filters take a lower and a higher cutoff; both are passed through without checking
		// their order.
		FourierTransform.BandPassFilter obj = new FourierTransform.BandPassFilter(page, filterBrand, lowerCutoffFrequency, higherCutoffFrequency, filterOrder, rippleFactor);
				
		obj.ApplyFilter();
	}

	public static void BandStopFilter(ImGearRasterPage page, ImGearFreqIPFilterBrands filterBrand,
		double lowerCutoffFrequency, double higherCutoffFrequency, int filterOrder, double rippleFactor)
	{
		if(!ImGearFrequencyProcessing.IsFFTWInitialized)
			ImGearException.ThrowError(ImGearErrorCodes.FFTW_NOT_INITIALIZED);
		
		if(!Verifier.CanApplyBandStopFilter(page) )
			ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);

		FourierTransform.BandStopOperation obj = new FourierTransform.BandStopOperation(page, filterBrand, lowerCutoffFrequency, higherCutoffFrequency, filterOrder, rippleFactor);
				
		obj.ApplyFilter();
	}

	public static void Convolve(ImGearRasterPage page, int[] matrix, int matrixWidth, int matrixHeight,
		double normalizer, bool addResultToOriginalPixels)
	{
		if(!ImGearFrequencyProcessing.IsFFTWInitialized)
			ImGearException.ThrowError(ImGearErrorCodes.FFTW_NOT_INITIALIZED);
		
		// Convolution reports an unsuitable page as INVALID_TYPE, not the
		// IP_FUNCTION_NOT_APPLICABLE_TO_DIB code the filters use.
		if(!Verifier.CanApplyConvolve(page) )
			ImGearException.ThrowError(ImGearErrorCodes.INVALID_TYPE);

		// Unlike the filters, convolution goes through a static ApplyToRaster call; the matrix,
		// its dimensions and the normalizer are passed through unchecked here.
		FourierTransform.ConvolutionFilter.ApplyToRaster(page, matrix, matrixWidth, matrixHeight, normalizer, addResultToOriginalPixels);
	}

	// FFT
	public static ImGearComplexObject ForwardFFT(ImGearComplexObject value, 
		ImGearFFTScalingMethods scalingMethod, 
		bool useCenteredTransform)
	{
		if(!ImGearFrequencyProcessing.IsFFTWInitialized)
			ImGearException.ThrowError(ImGearErrorCodes.FFTW_NOT_INITIALIZED);
		
		// A complex object that fails IsValid is reported as INVALID_COMPLEX_OBJECT.
		if(!Verifier.CanApplyForwardFFT(value) )
			ImGearException.ThrowError(ImGearErrorCodes.INVALID_COMPLEX_OBJECT);

		// scalingMethod and useCenteredTransform are passed through to FftwTransform.Transform,
		// and its result is returned unchanged.
		return FourierTransform.FftwTransform.Transform(value, ImGearTransformDirections.FORWARD, scalingMethod, useCenteredTransform);
	}

	public static ImGearComplexObject ForwardFFTFromImage(ImGearPage page, 
		ImGearFFTScalingMethods scalingMethod, 
		bool useCenteredTransform)
	{
		if(!ImGearFrequencyProcessing.IsFFTWInitialized)
			ImGearException.ThrowError(ImGearErrorCodes.FFTW_NOT_INITIALIZED);
		
		if(!Verifier.CanApplyForwardFFTFromImage(page) )
			ImGearException.ThrowError(ImGearErrorCodes.INVALID_TYPE);

		// The page is wrapped in a new complex object, with null as the second argument, and is
		// then transformed forward in the same way as ForwardFFT.
		ImGearComplexObject value = new ImGearComplexObject(page, null);
		
		return FourierTransform.FftwTransform.Transform(value, ImGearTransformDirections.FORWARD, scalingMethod, useCenteredTransform);
	}

	public static ImGearComplexObject InverseFFT(ImGearComplexObject value,
		ImGearFFTScalingMethods scalingMethod,
		bool useCenteredTransform)
	{
		if(!ImGearFrequencyProcessing.IsFFTWInitialized)
			ImGearException.ThrowError(ImGearErrorCodes.FFTW_NOT_INITIALIZED);
		
		if(!Verifier.CanApplyInverseFFT(value) )
			ImGearException.ThrowError(ImGearErrorCodes.INVALID_COMPLEX_OBJECT);

		return FourierTransform.FftwTransform.Transform(value, ImGearTransformDirections.INVERSE, scalingMethod, useCenteredTransform);
	}

	public static ImGearPage InverseFFTToImage(ImGearComplexObject value,
		ImGearFFTScalingMethods scalingMethod,
		bool useCenteredTransform)
	{
		if(!ImGearFrequencyProcessing.IsFFTWInitialized)
			ImGearException.ThrowError(ImGearErrorCodes.FFTW_NOT_INITIALIZED);
		
		if(!Verifier.CanApplyInverseFFTToImage(value) )
			ImGearException.ThrowError(ImGearErrorCodes.INVALID_COMPLEX_OBJECT);
		
		// Runs the inverse transform first, then converts the resulting complex object to an
		// image.
		ImGearComplexObject cobj = FourierTransform.FftwTransform.Transform(value, ImGearTransformDirections.INVERSE, scalingMethod,useCenteredTransform);

		double		min;
		double		max;
		// The min and max outputs of the REAL conversion are received but then discarded.
		return cobj.ToImage(ImGearCoObjConvType.REAL, out min, out max);
	}

	// DCT
	public static ImGearComplexObject ForwardDCT(ImGearComplexObject value)
	{
		if(!ImGearFrequencyProcessing.IsFFTWInitialized)
			ImGearException.ThrowError(ImGearErrorCodes.FFTW_NOT_INITIALIZED);
		
		if(!Verifier.CanApplyForwardDCT(value) )
			ImGearException.ThrowError(ImGearErrorCodes.INVALID_COMPLEX_OBJECT);
		
		// The DCT and DST entry points go through FrequencyTransforms and take no scaling or
		// centring options.
		return FourierTransform.FrequencyTransforms.Dct2D(value, ImGearTransformDirections.FORWARD);
	}

	public static ImGearComplexObject ForwardDCTFromImage(ImGearPage page)
	{
		if(!ImGearFrequencyProcessing.IsFFTWInitialized)
			ImGearException.ThrowError(ImGearErrorCodes.FFTW_NOT_INITIALIZED);
		
		if(!Verifier.CanApplyForwardDCTFromImage(page) )
			ImGearException.ThrowError(ImGearErrorCodes.INVALID_TYPE);

		ImGearComplexObject value = new ImGearComplexObject(page, null);

		return FourierTransform.FrequencyTransforms.Dct2D(value, ImGearTransformDirections.FORWARD);
	}

	public static ImGearComplexObject InverseDCT(ImGearComplexObject value)
	{
		if(!ImGearFrequencyProcessing.IsFFTWInitialized)
			ImGearException.ThrowError(ImGearErrorCodes.FFTW_NOT_INITIALIZED);
		
		if(!Verifier.CanApplyInverseDCT(value) )
			ImGearException.ThrowError(ImGearErrorCodes.INVALID_COMPLEX_OBJECT);

		return FourierTransform.FrequencyTransforms.Dct2D(value, ImGearTransformDirections.INVERSE);
	}

	public static ImGearPage InverseDCTToImage(ImGearComplexObject value)
	{
		if(!ImGearFrequencyProcessing.IsFFTWInitialized)
			ImGearException.ThrowError(ImGearErrorCodes.FFTW_NOT_INITIALIZED);
		
		if(!Verifier.CanApplyInverseDCTToImage(value) )
			ImGearException.ThrowError(ImGearErrorCodes.INVALID_COMPLEX_OBJECT);
		
		ImGearComplexObject cobj = FourierTransform.FrequencyTransforms.Dct2D(value, ImGearTransformDirections.INVERSE);
		
		// Unlike InverseFFTToImage, this uses the ToImage overload without min and max outputs.
		return cobj.ToImage(ImGearCoObjConvType.REAL);
	}

	// DST
	
	public static ImGearComplexObject ForwardDST(ImGearComplexObject value)
	{
		if(!ImGearFrequencyProcessing.IsFFTWInitialized)
			ImGearException.ThrowError(ImGearErrorCodes.FFTW_NOT_INITIALIZED);
		
		if(!Verifier.CanApplyForwardDST(value) )
			ImGearException.ThrowError(ImGearErrorCodes.INVALID_COMPLEX_OBJECT);

		return FourierTransform.FrequencyTransforms.Dst2D(value, ImGearTransformDirections.FORWARD);
	}

	public static ImGearComplexObject ForwardDSTFromImage(ImGearPage  page)
	{
		if(!ImGearFrequencyProcessing.IsFFTWInitialized)
			ImGearException.ThrowError(ImGearErrorCodes.FFTW_NOT_INITIALIZED);
		
		if(!Verifier.CanApplyForwardDSTFromImage(page) )
			ImGearException.ThrowError(ImGearErrorCodes.INVALID_TYPE);

		ImGearComplexObject value = new ImGearComplexObject(page, null);

		return FourierTransform.FrequencyTransforms.Dst2D(value, ImGearTransformDirections.FORWARD);
	}

	public static ImGearComplexObject InverseDST(ImGearComplexObject value)
	{
		if(!ImGearFrequencyProcessing.IsFFTWInitialized)
			ImGearException.ThrowError(ImGearErrorCodes.FFTW_NOT_INITIALIZED);
		
		if(!Verifier.CanApplyInverseDST(value) )
			ImGearException.ThrowError(ImGearErrorCodes.INVALID_COMPLEX_OBJECT);

		return FourierTransform.FrequencyTransforms.Dst2D(value, ImGearTransformDirections.INVERSE);
	}

	public static ImGearPage InverseDSTToImage(ImGearComplexObject value)
	{
		if(!ImGearFrequencyProcessing.IsFFTWInitialized)
			ImGearException.ThrowError(ImGearErrorCodes.FFTW_NOT_INITIALIZED);
		
		if(!Verifier.CanApplyInverseDSTToImage(value) )
			ImGearException.ThrowError(ImGearErrorCodes.INVALID_COMPLEX_OBJECT);
		
		ImGearComplexObject cobj = FourierTransform.FrequencyTransforms.Dst2D(value, ImGearTransformDirections.INVERSE);
		
		return cobj.ToImage(ImGearCoObjConvType.REAL);
	}

	public static void WienerRestore(ImGearRasterPage page,
		double[] spreadFunctionVector,
		int spreadFunctionVectorSize,
		double wienerConstant)
	{
		if(!ImGearFrequencyProcessing.IsFFTWInitialized)
			ImGearException.ThrowError(ImGearErrorCodes.FFTW_NOT_INITIALIZED);
		
		if(!Verifier.CanApplyWienerRestore(page) )
			ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);

		// Wiener restoration builds its filter from the spread-function vector, its size and the
		// Wiener constant, then calls Apply, which changes the page in place.
		FourierTransform.WienerFilter obj = new FourierTransform.WienerFilter(page, spreadFunctionVector, spreadFunctionVectorSize, wienerConstant);
				
		obj.Apply();
	}

	public static void InverseRestore(ImGearRasterPage page,
		double[] spreadFunctionVector,
		int spreadFunctionVectorSize,
		double threshold)
	{
		if(!ImGearFrequencyProcessing.IsFFTWInitialized)
			ImGearException.ThrowError(ImGearErrorCodes.FFTW_NOT_INITIALIZED);
		
		if(!Verifier.CanApplyInverseRestore(page) )
			ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);

		// Inverse restoration mirrors Wiener restoration but passes a threshold in place of the
		// Wiener constant.
		FourierTransform.ThresholdInverseFilter obj = new FourierTransform.ThresholdInverseFilter(page, spreadFunctionVector, spreadFunctionVectorSize, threshold);
				
		obj.Apply();
	}

}

}
