using ImageGear.Core;
using ImageGear.FreqIP;

namespace FourierTransform
{
	/// <summary>
	/// Base for frequency-domain filters: runs a forward FFT of the page, multiplies by a mask that
	/// subclasses build in CalculateFilter, then runs an inverse FFT and writes the result back.
	/// </summary>
	internal abstract class FrequencyFilterBase
	{
		#region Abstract Methods (1) 

		// Abstract Methods (1) 

		/// <summary>
		/// calculates filter mask
		/// </summary>
		protected abstract void CalculateFilter (double[] filterBuffer);

		#endregion Abstract Methods 
		#region Constructors (1) 

		/// <summary>
		/// constructor
		/// </summary>
		/// <param name="page">input image</param>
		/// <param name="filterOrder">for Butterworth / Chebyshev </param>
		/// <param name="rippleFactor">for Chebyshev</param>
		public FrequencyFilterBase (ImGearRasterPage page, ImGearFreqIPFilterBrands filterBrand, double cutoffFreqLow, double cutoffFreqHigh, int filterOrder, double rippleFactor)
		{
			channelCount = page.DIB.ChannelCount;
			pageWidth = page.DIB.Width;
			pageHeight = page.DIB.Height;
			// One value per pixel per channel; the raster copies below move one channel of each
			// row at a time.
			bufferSize = pageWidth * pageHeight * channelCount;

			this.filterBrand = filterBrand;
			sourcePage = page;
			shiftQuadrants = true;

			// Check value of lower cutoff frequency
			string tmp;
			// Cutoffs are fractions of the half-size of the spectrum, so 1.0 is the distance from
			// the centre to the middle of an edge.
			if (cutoffFreqLow >= 0.0 && cutoffFreqLow <= 1.0)
			{
				cutoffLow = cutoffFreqLow;
			}
			else
			{
				tmp = "Parameter lower cutoff frequency (" + cutoffFreqLow.ToString("#0.##") +") is outside of the valid range [0, 1]!";
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, tmp);
			}

			// Check value of upper cutoff frequency
			if (cutoffFreqHigh >= 0.0 && cutoffFreqHigh <= 1.0)
			{
				cutoffHigh = cutoffFreqHigh;
			}
			else
			{
				tmp = "Parameter higher cutoff frequency (" + cutoffFreqHigh.ToString("#0.##") +") is outside of the valid range [0, 1]!";
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, tmp);
			}

			// filter order
			if (filterOrder >= 1)
			{
				order = filterOrder;
			}
			else
			{
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Parameter filter order needs to be at least 1!");
			}

			// ripple factor
			if (rippleFactor >= 0.0 && rippleFactor <= 1.0)
			{
				ripple = rippleFactor;
			}
			else
			{
				tmp = "Parameter ripple factor (" + rippleFactor.ToString("#0.##") +") is outside of the valid range [0, 1]!";
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, tmp);
			}
		}

		#endregion Constructors 
		#region Public Methods (1) 

		/// <summary>
		/// performs filter operation on input image
		/// </summary>
		public void ApplyFilter ()
		{
			// shorthand notation
			FrequencyFilterBase a = this;

			int i = 0;
			// Four full-size buffers: the spatial real and imaginary parts, and their spectra.
			double[] realarray = new double[a.bufferSize];
			double[] imagarray = new double[a.bufferSize];
			double[] realfarray = new double[a.bufferSize];
			double[] imagfarray = new double[a.bufferSize];

			double[] rowIn = new double[a.pageWidth * a.channelCount];
			byte[] rowOut = new byte[a.pageWidth * a.channelCount];
			int x = 0;

			for (int c = 0; c < a.channelCount; c++)
			{
				for (i = 0; i < a.pageHeight; i++)
				{
					ImGearArrayRef aRef = a.sourcePage.DIB.GetRaster(i);
					System.Array.Copy(aRef.Content, aRef.Offset, rowIn, 0, rowIn.Length);
					for (x = 0; x < a.pageWidth; x++)
					{
						realarray[i * a.pageWidth + x] = rowIn[x * a.channelCount + c];
					}
				}

				// without shifting quadrants there are some intersections visible!
				System.Array.Clear (imagarray, 0, imagarray.Length);

				// get phase amd magnitude coefficients
				FftwTransform.TransformRaw (realarray, imagarray, realfarray, imagfarray, ImGearTransformDirections.FORWARD, ImGearFFTScalingMethods.UNITY, true, a.pageWidth, a.pageHeight);

				// The mask lines up element for element with the spectrum, so it has the same size and
				// row layout.
				double[] filt = new double[bufferSize];
				CalculateFilter (filt);

				// filter can be viewed here as a mask
				for (i = 0; i < a.bufferSize; i++)         // same element coordinates
				{
					realfarray[i] = realfarray[i] * filt[i];
					imagfarray[i] = imagfarray[i] * filt[i];
				}

				// The inverse uses N scaling while the forward used UNITY, so after the round trip the
				// values are back on the original 0..255 scale.
				FftwTransform.TransformRaw (realfarray, imagfarray, realarray, imagarray, ImGearTransformDirections.INVERSE, ImGearFFTScalingMethods.N, true, pageWidth, pageHeight);

				byte[] tmpData = new byte[bufferSize];
				// Filtering can push values outside 0..255, so they are clamped before being stored
				// back as bytes.
				ClampToBytes (realarray, tmpData, bufferSize);

				for (i = 0; i < a.pageHeight; i++)
				{
					ImGearArrayRef aRef = a.sourcePage.DIB.GetRaster(i);
					System.Array.Copy(aRef.Content, aRef.Offset, rowOut, 0, rowOut.Length);
					for (x = 0; x < a.pageWidth; x++)
					{
						rowOut[x * a.channelCount + c] = tmpData[i * a.pageWidth + x];
					}
					System.Array.Copy(rowOut, 0, aRef.Content, aRef.Offset, rowOut.Length);
				}
			}
		}

		#endregion Public Methods 
		#region Protected Methods (8) 

		// Protected Methods (8) 

		/// <summary>
		/// ideal low-pass filter math
		/// </summary>
		protected double IdealResponse (double x)
		{
			// Cutoff at normalized distance 1: pass on and inside, block beyond.
			if (x <= 1.0) return 1.0;
			return 0.0;
		}

		/// <summary>
		/// Butterworth math
		/// </summary>
		protected double ButterworthResponse (double x)
		{
			// Butterworth magnitude 1/sqrt(1+x^2n); at x=1 this is about 0.707 for any order.
			double dTmp = 1.0 / (1.0 + System.Math.Pow (x, 2.0 * order));
			dTmp = System.Math.Sqrt (dTmp);
			return dTmp;
		}

		/// <summary>
		/// Gauss math
		/// </summary>
		protected double GaussianResponse (double x)
		{
			double dTmp = System.Math.Pow (x, 2.0 * order);
			// At x=1 this gives exp(-ln2/2), about 0.707, the same level as Butterworth at its
			// cutoff.
			dTmp = System.Math.Exp (-System.Math.Log (2.0) / 2.0 * dTmp);
			return dTmp;
		}

		/// <summary>
		/// Chebyshev type 1 math part
		/// </summary>
		protected double ChebyshevIResponse (double x)
		{
			double xTmp = ChebyshevPolynomial (x, order);
			xTmp = 1.0 / (1.0 + ripple * ripple * (xTmp * xTmp));
			xTmp = System.Math.Sqrt (xTmp);
			return xTmp;
		}

		/// <summary>
		/// Chebyshev type 2 math part
		/// </summary>
		protected double ChebyshevIIResponse (double x)
		{
			// At x=0 the 1/x below would divide by zero; the limit there is full pass.
			if (x == 0.0)
			{
				return 1.0;
			}

			double xTmp = ChebyshevPolynomial (1.0 / x, order);
			// When ripple is 0 this divides by zero and gives a response of 0, even though the
			// constructor accepts 0.
			xTmp = 1.0 / (1.0 + 1.0 / (ripple * ripple * (xTmp * xTmp)));
			xTmp = System.Math.Sqrt (xTmp);
			return xTmp;
		}

		/// <summary>
		///	Chebyshev type 1/2 math part
		/// </summary>
		protected double ChebyshevPolynomial (double x, int n)
		{
			// Recurrence T_n = 2x*T_{n-1} - T_{n-2}, with T_0=1 and T_1=x; its cost grows
			// exponentially with n.
			if (n <= 0) return 1.0;
			if (n == 1) return x;
			return 2.0 * x * ChebyshevPolynomial (x, n-1) - ChebyshevPolynomial (x, n-2);
		}

		/// <summary>
		/// calculates the normalized distance of a point from the centre of the spectrum
		/// </summary>
		protected double NormalizedDistance (double x, double y)
		{
			double dx, dy;
			// With shifted quadrants the zero frequency sits at the page centre; without the shift
			// it sits at the corners, with the spectrum wrapping around.
			if (shiftQuadrants)
			{
				// shift quadrants
				if (x < pageWidth / 2.0) dx = pageWidth / 2.0 - x;
				else dx = x - pageWidth / 2.0;

				if (y < pageHeight / 2.0) dy = pageHeight / 2.0 - y;
				else dy = y - pageHeight / 2.0;
			}
			else
			{
				// no shifting, filtering symmetrical about origin
				if (x < pageWidth / 2.0) dx = x;
				else dx = pageWidth - x;

				if (y < pageHeight / 2.0) dy = y;
				else dy = pageHeight - y;
			}

			// normalize
			dx /= pageWidth / 2.0;
			// On a non-square page the two axes are scaled separately, so the distance-1 contour
			// is an ellipse.
			dy /= pageHeight / 2.0;

			double d2;
			d2 = System.Math.Sqrt (dx * dx + dy * dy);
			return d2;
		}

		/// <summary>
		/// clamps the values to the range 0-255 and stores them as bytes.
		/// </summary>
		protected void ClampToBytes (double[] inData, byte[] outData, int size)
		{
			for (int i = 0; i < size; i++)
			{
				if (inData[i] < 0.0)
				{
					outData[i] = 0;
				}
				else if (inData[i] > 255.0)
				{
					outData[i] = 255;
				}
				else
				{
					outData[i] = (byte)inData[i];
				}
			}
		}

		#endregion Protected Methods 
		#region Fields (11) 

		protected int pageWidth;
		protected int pageHeight;
		private int bufferSize;
		private int channelCount;

		// bandwidth params
		protected double cutoffHigh;
		protected double cutoffLow;

		// Butterwork /Chebyshev filter order
		private int order;

		protected ImageGear.FreqIP.ImGearFreqIPFilterBrands filterBrand;
		private ImageGear.Core.ImGearRasterPage sourcePage;

		// ripple factor for Chebyshev
		private double ripple;

		private bool shiftQuadrants;

		#endregion Fields 
	} // FrequencyFilterBase
} // FourierTransform
