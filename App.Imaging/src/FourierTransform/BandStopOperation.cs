using ImageGear.Core;
using ImageGear.FreqIP;

namespace FourierTransform
{
	/// <summary>
	/// The band-stop (band-reject) filter that ImGearFrequencyProcessing.BandStopFilter runs: the
	/// band-pass transform of BandPassFilter turned over, |bandwidth*d / (f0^2 - d^2)| fed to the
	/// brand's low-pass response, so frequencies near sqrt(low*high) are removed and the DC term
	/// is kept.
	/// </summary>
	internal sealed class BandStopOperation : FrequencyFilterBase
	{
		public BandStopOperation (ImGearRasterPage page, ImGearFreqIPFilterBrands filterBrand, double cutoffFreqLow, double cutoffFreqHigh, int filterOrder, double rippleFactor) : base(page, filterBrand, cutoffFreqLow, cutoffFreqHigh, filterOrder, rippleFactor)
		{
			if (cutoffLow >= cutoffHigh)
			{
				string tmp = "Parameter lower cutoff (" + cutoffLow.ToString("#0.##") + ")" + " is not smaller than upper cutoff (" + cutoffHigh.ToString("#0.##") + ")!";
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, tmp);
			}
		}

		protected override void CalculateFilter (double[] outFiltData)
		{
			double centre2 = cutoffLow * cutoffHigh;
			double deltaF = cutoffHigh - cutoffLow;
			for (int y = 0; y < pageHeight; y++)
			{
				for (int x = 0; x < pageWidth; x++)
				{
					double d = NormalizedDistance (x, y);
					double response;
					if (centre2 == d * d)
					{
						// The centre of the band is stopped.
						response = 0.0;
					}
					else
					{
						double normD = System.Math.Abs (deltaF * d / (centre2 - d * d));
						switch (filterBrand)
						{
							case ImGearFreqIPFilterBrands.IDEAL:
								response = IdealResponse (normD);
								break;
							case ImGearFreqIPFilterBrands.BUTTERWORTH:
								response = ButterworthResponse (normD);
								break;
							case ImGearFreqIPFilterBrands.GAUSSIAN:
								response = GaussianResponse (normD);
								break;
							case ImGearFreqIPFilterBrands.CHEBYSHEV_I:
								response = ChebyshevIResponse (normD);
								break;
							case ImGearFreqIPFilterBrands.CHEBYSHEV_II:
								response = ChebyshevIIResponse (normD);
								break;
							default:
								// As in the other filters, an unlisted brand leaves the mask zero.
								response = 0.0;
								break;
						}
					}
					outFiltData[y * pageWidth + x] = response;
				}
			}
		}
	}
}
