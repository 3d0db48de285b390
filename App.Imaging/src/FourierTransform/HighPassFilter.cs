using ImageGear.Core;
using ImageGear.FreqIP;

namespace FourierTransform
{
	/// <summary>
	/// describes the behavior of the high-pass filter (derived from FrequencyFilterBase)
	/// </summary>
	internal sealed class HighPassFilter : FrequencyFilterBase
	{
		#region Constructors (1) 

		/// <summary>
		/// constructor
		/// </summary>
		/// <param name="page">input image</param>
		/// <param name="cutoffFreqLow">lower cut-off</param>
		/// <param name="filterOrder">filter order for Butterworth / Chebyshev</param>
		/// <param name="rippleFactor">ripple factor for Chebyshev</param>
		public HighPassFilter (ImGearRasterPage page, ImGearFreqIPFilterBrands filterBrand, double cutoffFreqLow, int filterOrder, double rippleFactor) : base(page, filterBrand, cutoffFreqLow, cutoffFreqLow, filterOrder, rippleFactor)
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
			HighPassFilter a = this;

			double[] m2FiltArray = new double[a.pageWidth];

			int y, x;
			double d2, normD;

			// An unlisted brand leaves the mask all zero.
			switch (a.filterBrand)
			{
				// create the filter masks in frequency space
				case ImageGear.FreqIP.ImGearFreqIPFilterBrands.IDEAL:
					// Same row-by-row build as the low-pass, with the centre sample handled apart
					// from the rest.
					for (y = 0; y < a.pageHeight; y++)
					{
						for (x = 0; x < a.pageWidth; x++)
						{
							d2 = a.NormalizedDistance (x, y);      // Get distance
							// The zero-frequency term (image mean) is forced to 0, so the output
							// loses its average brightness.
							if (d2 == 0.0)        // avoid division by zero
							{
								m2FiltArray[x] = 0.0;
							}
							else
							{
								// Inverting the normalized distance turns the low-pass responses
								// into their high-pass counterparts.
								normD = a.cutoffLow / d2;    // normalize distance
								m2FiltArray[x] = a.IdealResponse (normD);
							}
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
							if (d2 == 0.0)        // avoid division by zero
							{
								m2FiltArray[x] = 0.0;
							}
							else
							{
								normD = a.cutoffLow / d2;    // normalize distance
								m2FiltArray[x] = a.ButterworthResponse (normD);
							}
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
							if (d2 == 0.0)        // avoid division by zero
							{
								m2FiltArray[x] = 0.0;
							}
							else
							{
								normD = a.cutoffLow / d2;    // normalize distance
								m2FiltArray[x] = a.GaussianResponse (normD);
							}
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
							if (d2 == 0.0)        // avoid division by zero
							{
								m2FiltArray[x] = 0.0;
							}
							else
							{
								normD = a.cutoffLow / d2;    // normalize distance
								m2FiltArray[x] = ChebyshevIResponse (normD);
							}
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
							if (d2 == 0.0)        // avoid division by zero
							{
								m2FiltArray[x] = 0.0;
							}
							else
							{
								normD = a.cutoffLow / d2;    // normalize distance
								m2FiltArray[x] = a.ChebyshevIIResponse (normD);
							}
						}
						// copy back filter scanline to buffer
						System.Array.Copy(m2FiltArray, 0, outFiltData, y * a.pageWidth, a.pageWidth);
					}
					break;
			}
		}

		#endregion Protected Methods 
	} // HighPassFilter
} // FourierTransform
