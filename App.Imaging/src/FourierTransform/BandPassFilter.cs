using ImageGear.Core;
using ImageGear.FreqIP;

namespace FourierTransform
{
	/// <summary>
	/// describes the behavior of the band-pass filter (derived from FrequencyFilterBase)
	/// </summary>
	internal sealed class BandPassFilter : FrequencyFilterBase
	{
		#region Constructors (1) 

		/// <summary>
		/// constructor
		/// </summary>
		/// <param name="page">input image</param>
		/// <param name="cutoffFreqLow">lower cut-off</param>
		/// <param name="cutoffFreqHigh">upper cut-off</param>
		/// <param name="filterOrder">filter order for Butterworth / Chebyshev</param>
		/// <param name="rippleFactor">ripple factor for Chebyshev</param>
		public BandPassFilter (ImGearRasterPage page, ImGearFreqIPFilterBrands filterBrand, double cutoffFreqLow, double cutoffFreqHigh, int filterOrder, double rippleFactor) : base(page, filterBrand, cutoffFreqLow, cutoffFreqHigh, filterOrder, rippleFactor)
		{
			// Checked after the base constructor has already range-checked both cutoffs, so deltaF
			// below is always positive.
			if (cutoffLow >= cutoffHigh)
			{
				string tmp = "Parameter lower cutoff (" + cutoffLow.ToString("#0.##") + ")" + " is not smaller than upper cutoff (" + cutoffHigh.ToString("#0.##") + ")!";
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, tmp);
			}
		}

		#endregion Constructors 

		#region Protected Methods (1) 

		// Protected Methods (1) 

		/// <summary>
		/// calculate filter
		/// </summary>
		/// <param name="outFiltData">filter mask</param>
		protected override void CalculateFilter (double[] outFiltData)
		{
			// shorthand notation
			BandPassFilter a = this;

			// Product of the two cutoffs, the squared centre frequency of the band; the name does
			// not match.
			double twoD0 = a.cutoffLow * a.cutoffHigh;
			double deltaF = a.cutoffHigh - a.cutoffLow;

			double[] m5FiltArray = new double[a.pageWidth];

			int y, x;
			double d2, normD;

			// An unlisted brand leaves the mask all zero.
			switch (a.filterBrand)
			{
				// create the band pass filters in frequency space
				case ImageGear.FreqIP.ImGearFreqIPFilterBrands.IDEAL:
					for (y = 0; y < a.pageHeight; y++)
					{
						for (x = 0; x < a.pageWidth; x++)
						{
							d2 = a.NormalizedDistance (x, y);      // Get distance
							// The d=0 term would divide by zero and lies outside any band, so it
							// is set to 0.
							if (d2 == 0.0)        // to avoid division by zero
							{
								m5FiltArray[x] = 0.0;
							}
							else
							{
								// Band transform |(f0^2 - d^2)/(bandwidth*d)|: 0 at d =
								// sqrt(low*high) and 1 at either cutoff. E.g. low 0.2 and high
								// 0.5: centre about 0.316, and d=0.5 gives |0.1-0.25|/(0.3*0.5)=1.
								normD = (twoD0 - d2 * d2) / (deltaF * d2);
								// The absolute value makes distances just inside and just outside
								// the centre map the same way, so one low-pass response serves
								// both edges of the band.
								normD = System.Math.Abs (normD);
								m5FiltArray[x] = a.IdealResponse (normD);
							}
						}
						// copy back filter scanline to buffer
						System.Array.Copy(m5FiltArray, 0, outFiltData, y * a.pageWidth, a.pageWidth);
					}
					break;

				case ImageGear.FreqIP.ImGearFreqIPFilterBrands.BUTTERWORTH:
					for (y = 0; y < a.pageHeight; y++)
					{
						for (x = 0; x < a.pageWidth; x++)
						{
							d2 = a.NormalizedDistance (x, y);      // Get distance
							if (d2 == 0.0)        // to avoid division by zero
							{
								m5FiltArray[x] = 0.0;
							}
							else
							{
								normD = (twoD0 - d2 * d2) / (deltaF * d2);
								normD = System.Math.Abs (normD);
								m5FiltArray[x] = a.ButterworthResponse (normD);
							}
						}
						// copy back filter scanline to buffer
						System.Array.Copy(m5FiltArray, 0, outFiltData, y * a.pageWidth, a.pageWidth);
					}
					break;

				case ImageGear.FreqIP.ImGearFreqIPFilterBrands.GAUSSIAN:
					for (y = 0; y < a.pageHeight; y++)
					{
						for (x = 0; x < a.pageWidth; x++)
						{
							d2 = a.NormalizedDistance (x, y);      // Get distance
							if (d2 == 0.0)        // to avoid division by zero
							{
								m5FiltArray[x] = 0.0;
							}
							else
							{
								normD = (twoD0 - d2 * d2) / (deltaF * d2);
								normD = System.Math.Abs (normD);
								m5FiltArray[x] = a.GaussianResponse (normD);
							}
						}
						// copy back filter scanline to buffer
						System.Array.Copy(m5FiltArray, 0, outFiltData, y * a.pageWidth, a.pageWidth);
					}
					break;

				case ImageGear.FreqIP.ImGearFreqIPFilterBrands.CHEBYSHEV_I:
					for (y = 0; y < a.pageHeight; y++)
					{
						for (x = 0; x < a.pageWidth; x++)
						{
							d2 = a.NormalizedDistance (x, y);      // Get distance
							if (d2 == 0.0)        // to avoid division by zero
							{
								m5FiltArray[x] = 0.0;
							}
							else
							{
								normD = (twoD0 - d2 * d2) / (deltaF * d2);
								normD = System.Math.Abs (normD);
								m5FiltArray[x] = ChebyshevIResponse (normD);
							}
						}
						// copy back filter scanline to buffer
						System.Array.Copy(m5FiltArray, 0, outFiltData, y * a.pageWidth, a.pageWidth);
					}
					break;

				case ImageGear.FreqIP.ImGearFreqIPFilterBrands.CHEBYSHEV_II:
					for (y = 0; y < a.pageHeight; y++)
					{
						for (x = 0; x < a.pageWidth; x++)
						{
							d2 = a.NormalizedDistance (x, y);      // Get distance
							if (d2 == 0.0)        // to avoid division by zero
							{
								m5FiltArray[x] = 0.0;
							}
							else
							{
								normD = (twoD0 - d2 * d2) / (deltaF * d2);
								normD = System.Math.Abs (normD);
								m5FiltArray[x] = a.ChebyshevIIResponse (normD);
							}
						}
						// copy back filter scanline to buffer
						System.Array.Copy(m5FiltArray, 0, outFiltData, y * a.pageWidth, a.pageWidth);
					}
					break;
			}
		}

		#endregion Protected Methods 
	} // BandPassFilter
} // FourierTransform
