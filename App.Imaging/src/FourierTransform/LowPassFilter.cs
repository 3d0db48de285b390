using ImageGear.Core;
using ImageGear.FreqIP;

namespace FourierTransform
{
	/// <summary>
	/// describes the behavior of the low-pass filter (derived from FrequencyFilterBase)
	/// </summary>
	internal sealed class LowPassFilter : FrequencyFilterBase
	{
		#region Constructors (1) 

		/// <summary>
		/// constructor
		/// </summary>
		/// <param name="page">input image</param>
		/// <param name="cutoffFreqHigh">upper cut-off</param>
		/// <param name="filterOrder">filter order for Butterworth / Chebyshev</param>
		/// <param name="rippleFactor">ripple factor for Chebyshev</param>
		public LowPassFilter (ImGearRasterPage page, ImGearFreqIPFilterBrands filterBrand, double cutoffFreqHigh, int filterOrder, double rippleFactor) : base(page, filterBrand, cutoffFreqHigh, cutoffFreqHigh, filterOrder, rippleFactor)
		{
		}

		#endregion Constructors 

		#region Protected Methods (1) 

		// Protected Methods (1) 

		/// <summary>
		/// calculates output
		/// </summary>
		/// <param name="outFiltData">filter mask</param>
		protected override void CalculateFilter (double[] outFiltData)
		{
			// shorthand notation
			LowPassFilter a = this;

			// One mask row is built at a time and copied into the flat buffer at y*pageWidth.
			double[] m2FiltArray = new double[a.pageWidth];

			int y, x;
			double d2, normD;

			// An unlisted brand leaves the mask all zero, so ApplyFilter then clears the image.
			switch (a.filterBrand)
			{
				// create the low pass filters in frequency space
				case ImageGear.FreqIP.ImGearFreqIPFilterBrands.IDEAL:
					for (y = 0; y < a.pageHeight; y++)
					{
						for (x = 0; x < a.pageWidth; x++)
						{
							d2 = a.NormalizedDistance (x, y);      // Get distance
							// Dividing by cutoffHigh puts the cutoff radius at normD=1; a cutoff
							// of 0 gives infinity, or NaN at the centre.
							normD = d2 / a.cutoffHigh;    // normalize distance
							m2FiltArray[x] = a.IdealResponse (normD);
						}
						// copy back filter scanline to buffer
						System.Array.Copy(m2FiltArray, 0, outFiltData, y * a.pageWidth, a.pageWidth);
					}
					break;

				case ImageGear.FreqIP.ImGearFreqIPFilterBrands.BUTTERWORTH:
					for (y = 0; y < a.pageHeight; y++)
					{
						for (x = 0; x < a.pageWidth; x++)
						{
							d2 = a.NormalizedDistance (x, y);      // Get distance
							normD = d2 / a.cutoffHigh;    // normalize distance
							m2FiltArray[x] = a.ButterworthResponse (normD);
						}
						// copy back filter scanline to buffer
						System.Array.Copy(m2FiltArray, 0, outFiltData, y * a.pageWidth, a.pageWidth);
					}
					break;

				case ImageGear.FreqIP.ImGearFreqIPFilterBrands.GAUSSIAN:
					for (y = 0; y < a.pageHeight; y++)
					{
						for (x = 0; x < a.pageWidth; x++)
						{
							d2 = a.NormalizedDistance (x, y);      // Get distance
							normD = d2 / a.cutoffHigh;    // normalize distance
							m2FiltArray[x] = a.GaussianResponse (normD);
						}
						// copy back filter scanline to buffer
						System.Array.Copy(m2FiltArray, 0, outFiltData, y * a.pageWidth, a.pageWidth);
					}
					break;

				case ImageGear.FreqIP.ImGearFreqIPFilterBrands.CHEBYSHEV_I:
					for (y = 0; y < a.pageHeight; y++)
					{
						for (x = 0; x < a.pageWidth; x++)
						{
							d2 = a.NormalizedDistance (x, y);      // Get distance
							normD = d2 / a.cutoffHigh;    // normalize distance
							// Called without the a. prefix like the others; both refer to this.
							m2FiltArray[x] = ChebyshevIResponse (normD);
						}
						// copy back filter scanline to buffer
						System.Array.Copy(m2FiltArray, 0, outFiltData, y * a.pageWidth, a.pageWidth);
					}
					break;

				case ImageGear.FreqIP.ImGearFreqIPFilterBrands.CHEBYSHEV_II:
					for (y = 0; y < a.pageHeight; y++)
					{
						for (x = 0; x < a.pageWidth; x++)
						{
							d2 = a.NormalizedDistance (x, y);      // Get distance
							normD = d2 / a.cutoffHigh;    // normalize distance
							m2FiltArray[x] = a.ChebyshevIIResponse (normD);
						}
						// copy back filter scanline to buffer
						System.Array.Copy(m2FiltArray, 0, outFiltData, y * a.pageWidth, a.pageWidth);
					}
					break;
			}
		}

		#endregion Protected Methods 
	} // LowPassFilter
} // FourierTransform
