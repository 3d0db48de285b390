/*
 * Applies frequency-domain transforms to ImGearComplexObject images and filters integer raster
 * pages through an FFT product. Dct2D and Dst2D copy an object's rows into flat row-major arrays,
 * run a one-dimensional transform down each column with the private helpers, and write the result
 * into a new object of the same size. Each helper builds a padded or reordered sequence, runs
 * FftwTransform.TransformRaw on it, and writes the spectrum back into the caller's array in place.
 * ConvolutionFilter unpacks each channel of a page into a plane of doubles, filters it against an
 * integer kernel, and clamps the result back into the same page. No state lives between calls;
 * every buffer is local.
 */
using App.Metadata;
using System;

namespace FourierTransform
{
	/// <summary>
	/// Holds only static members, and every helper overwrites the arrays it is given with the
	/// transformed values.
	/// </summary>
	class FrequencyTransforms 
	{
		/// <summary>
		/// Returns a new object and only reads source. Rows are w long, but each 1D transform runs
		/// on one column of length h, so element (row, col) sits at re[w*row+col] and the column
		/// gather and scatter step by w; for w=3, h=2, column 1 is re[1] and re[4].
		/// </summary>
		internal static ImageGear.FreqIP.ImGearComplexObject Dct2D(ImageGear.FreqIP.ImGearComplexObject source, ImageGear.FreqIP.ImGearTransformDirections direction)
		{
			// Invalid input raises an ImGear error before any array is sized from Width and
			// Height.
			if(!source.IsValid()) ImageGear.Core.ImGearException.ThrowError(ImageGear.Core.ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);

			ImageGear.FreqIP.ImGearComplexObject o;
			double[] re, im, r, i;
			int rIndex, cIndex;

			int w = source.Width;
			int h = source.Height;
			// One slot per pixel, with rows laid end to end.
			int size = w * h;	// for 1d

			ImageGear.Core.ImGearArrayRef r1;
    
			// Complex input keeps both planes so the complex helpers can rotate them together;
			// real input goes through the real-only helpers, and the output's imaginary rasters
			// are never written.
			if(source.WithImaginaryData())
			{
				re= new double[size];
				im= new double[size];

				for(rIndex=0; rIndex<h; rIndex++)
				{
					r1 = source.GetRealDataRaster(rIndex);
					// Each raster is a view into a larger buffer, so copying starts at r1.Offset
					// rather than 0.
					Array.Copy(r1.Content, r1.Offset, re, rIndex*w, w);
					r1 = source.GetImaginaryDataRaster(rIndex);
					Array.Copy(r1.Content, r1.Offset, im, rIndex*w, w);
				}				

				// Scratch column buffers reused for every cIndex, since the helpers work on them
				// in place.
				r = new double[h];
				i = new double[h];

				if(direction==ImageGear.FreqIP.ImGearTransformDirections.FORWARD)
				{
					for(cIndex=0; cIndex<w;cIndex++)
					{
						for(rIndex=0; rIndex<h;rIndex++)
						{
							r[rIndex] = re[w*rIndex+cIndex];
							i[rIndex] = im[w*rIndex+cIndex];
						}

						// Overwrites r and i with the transformed column.
						DirectDCT2_1d(r,i,h);

						for(rIndex=0; rIndex<h;rIndex++)
						{
							re[w*rIndex+cIndex] = r[rIndex];
							im[w*rIndex+cIndex] = i[rIndex];
						}

					}
				}
				else
				{
					for(cIndex=0; cIndex<w;cIndex++)
					{
						for(rIndex=0; rIndex<h;rIndex++)
						{
							r[rIndex] = re[w*rIndex+cIndex];
							i[rIndex] = im[w*rIndex+cIndex];
						}

						InverseDCT2_1d(r,i,h);

						for(rIndex=0; rIndex<h;rIndex++)
						{
							re[w*rIndex+cIndex] = r[rIndex];
							im[w*rIndex+cIndex] = i[rIndex];
						}

					}
				}

				// The result has the same width and height as the source.
				o = new ImageGear.FreqIP.ImGearComplexObject(w,h);


				for(rIndex=0; rIndex<h; rIndex++)
				{
					r1 = o.GetRealDataRaster(rIndex);
					Array.Copy(re, rIndex*w, r1.Content, r1.Offset, w);
					r1 = o.GetImaginaryDataRaster(rIndex);
					Array.Copy(im, rIndex*w, r1.Content, r1.Offset,w);
				}				
			}
			else
			{
				re= new double[size];

				for(rIndex=0; rIndex<h; rIndex++)
				{
					r1 = source.GetRealDataRaster(rIndex);
					Array.Copy(r1.Content, r1.Offset, re, rIndex*w, w);
				}

				// Holds one column of h values at a time.
				double[] rowData = new double[h];
				if(direction==ImageGear.FreqIP.ImGearTransformDirections.FORWARD)
				{   
            
					for(cIndex=0; cIndex<w;cIndex++)
					{
						for(rIndex=0; rIndex<h;rIndex++)
						{
							rowData[rIndex] = re[w*rIndex+cIndex];
						}

						// For even h this runs an h-point FFT on a reordered column, for odd h a
						// 2h-point mirrored one.
						DirectDCT2_1d(rowData,h);

						for(rIndex=0; rIndex<h;rIndex++)
						{
							re[w*rIndex+cIndex] = rowData[rIndex];
						}

					}
				}
				else
				{
					for(cIndex=0; cIndex<w;cIndex++)
					{
						for(rIndex=0; rIndex<h;rIndex++)
						{
							rowData[rIndex] = re[w*rIndex+cIndex];
						}

						// Undoes the real forward layout, again choosing the path by the parity of
						// h.
						InverseDCT2_1d(rowData,h);

						for(rIndex=0; rIndex<h;rIndex++)
						{
							re[w*rIndex+cIndex] = rowData[rIndex];
						}

					}
				}

				// Only the real rasters are filled on this path.
				o = new ImageGear.FreqIP.ImGearComplexObject(w,h);

				for(rIndex=0; rIndex<h; rIndex++)
				{

					r1 = o.GetRealDataRaster(rIndex);
					Array.Copy(re, rIndex*w, r1.Content, r1.Offset,w);
				}

			}

			return o;
		}


		/// <summary>
		/// Same copy, column loop and write-back as Dct2D, but the forward step is the sine
		/// transform in DirectDCT3_1d and the inverse is DctInverse, which reuses that transform
		/// and rescales it.
		/// </summary>
		internal static ImageGear.FreqIP.ImGearComplexObject Dst2D(ImageGear.FreqIP.ImGearComplexObject source, ImageGear.FreqIP.ImGearTransformDirections direction)
		{
			if(!source.IsValid()) ImageGear.Core.ImGearException.ThrowError(ImageGear.Core.ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);

			ImageGear.FreqIP.ImGearComplexObject o;
			double[] re, im, r, i;
			int rIndex, cIndex;

			int w = source.Width;
			int h = source.Height;
			int size = w * h;

			ImageGear.Core.ImGearArrayRef r1;

			if(source.WithImaginaryData())
			{
				re= new double[size];
				im= new double[size];

				for(rIndex=0; rIndex<h; rIndex++)
				{
					r1 = source.GetRealDataRaster(rIndex);
					Array.Copy(r1.Content, r1.Offset,re, rIndex*w, w);
					r1 = source.GetImaginaryDataRaster(rIndex);
					Array.Copy(r1.Content, r1.Offset, im, rIndex*w, w);
				}				

				r = new double[h];
				i = new double[h];
				if(direction==ImageGear.FreqIP.ImGearTransformDirections.FORWARD)
				{
					for(cIndex=0; cIndex<w;cIndex++)
					{
						for(rIndex=0; rIndex<h;rIndex++)
						{
							r[rIndex] = re[w*rIndex+cIndex];
							i[rIndex] = im[w*rIndex+cIndex];
						}

						// The helper pads the column to a 2(h+1)-point FFT internally, so h here
						// is still the column length.
						DirectDCT3_1d(r,i,h);

						for(rIndex=0; rIndex<h;rIndex++)
						{
							re[w*rIndex+cIndex] = r[rIndex];
							im[w*rIndex+cIndex] = i[rIndex];
						}
					}
				}
				else
				{
					for(cIndex=0; cIndex<w;cIndex++)
					{
						for(rIndex=0; rIndex<h;rIndex++)
						{
							r[rIndex] = re[w*rIndex+cIndex];
							i[rIndex] = im[w*rIndex+cIndex];
						}

						// The inverse is the same sine transform followed by a 2/(h+1) rescale.
						DctInverse(r,i,h);

						for(rIndex=0; rIndex<h;rIndex++)
						{
							re[w*rIndex+cIndex] = r[rIndex];
							im[w*rIndex+cIndex] = i[rIndex];
						}

					}
				}

				o = new ImageGear.FreqIP.ImGearComplexObject(w,h);


				for(rIndex=0; rIndex<h; rIndex++)
				{
					r1 = o.GetRealDataRaster(rIndex);
					Array.Copy(re, rIndex*w, r1.Content, r1.Offset, w);
					r1 = o.GetImaginaryDataRaster(rIndex);
					Array.Copy(im, rIndex*w, r1.Content, r1.Offset, w);
				}				
			}
			else
			{
				re= new double[size];

				for(rIndex=0; rIndex<h; rIndex++)
				{
					r1 = source.GetRealDataRaster(rIndex);
					Array.Copy(r1.Content, r1.Offset, re, rIndex*w, w);
				}

				double[] rowData = new double[h];
				if(direction==ImageGear.FreqIP.ImGearTransformDirections.FORWARD)
				{   
					for(cIndex=0; cIndex<w;cIndex++)
					{
						for(rIndex=0; rIndex<h;rIndex++)
						{
							rowData[rIndex] = re[w*rIndex+cIndex];
						}

						DirectDCT3_1d(rowData,h);

						for(rIndex=0; rIndex<h;rIndex++)
						{
							re[w*rIndex+cIndex] = rowData[rIndex];
						}

					}
				}
				else
				{
					for(cIndex=0; cIndex<w;cIndex++)
					{
						for(rIndex=0; rIndex<h;rIndex++)
						{
							rowData[rIndex] = re[w*rIndex+cIndex];
						}

						DctInverse(rowData,h);

						for(rIndex=0; rIndex<h;rIndex++)
						{
							re[w*rIndex+cIndex] = rowData[rIndex];
						}

					}
				}

				o = new ImageGear.FreqIP.ImGearComplexObject(w,h);

				for(rIndex=0; rIndex<h; rIndex++)
				{

					r1 = o.GetRealDataRaster(rIndex);
					Array.Copy(re, rIndex*w, r1.Content, r1.Offset, w);
				}

			}
			return o;
		}
	
////////////////////////////////////////////////////
// Auxiliaries....
		static private void DirectDCT2_1d(double[] r, int n)
		{
			// cs_N and sn_N are the twiddles cos(πk/2n) and −sin(πk/2n), with the k=0 cosine
			// divided by √2; after the FFT each output is cs·Re − sn·Im, the real part of bin k
			// rotated by −πk/2n, times norm_mul.
			double[] cs_N = new double[n];
			double[] sn_N = new double[n];
			int k;
			double norm, phase_inc;
			int n2,n_1,FFT_N,i;
			double[] x_re, x_im;

			// norm is √(2n); the odd path divides by it and the even path multiplies by 2/norm,
			// because the n-point reordered FFT lacks the factor 2 that the 2n-point mirrored one
			// carries.
			norm = System.Math.Sqrt(2.0*n);

			FFT_N = 2*n;
			n2    = n/2;
			n_1   = FFT_N-1;
			phase_inc = System.Math.PI/FFT_N;

			for(k=0; k<n; k++)
			{
				cs_N[k] = System.Math.Cos(phase_inc*k);
				sn_N[k] = -System.Math.Sin(phase_inc*k);
			}
			cs_N[0]=cs_N[0]/System.Math.Sqrt(2.0);

			double norm_mul;
			// Odd n uses an even-symmetric extension to 2n points, the samples followed by their
			// reverse; for n=3, x_re is r0 r1 r2 r2 r1 r0.
			if(n%2==1)
			{
				norm_mul = 1.0/norm;
				x_re = new double[FFT_N];
				x_im = new double[FFT_N];
				Array.Copy(r, 0, x_re, 0, n);
				x_im.Initialize();

				for(k=n; k<FFT_N;k++)
				{
					x_re[k] = r[n_1-k];
				}

				// call FFT
				FftwTransform.TransformRaw(x_re,x_im,x_re,x_im,ImageGear.FreqIP.ImGearTransformDirections.FORWARD,ImageGear.FreqIP.ImGearFFTScalingMethods.UNITY,false,FFT_N,1);
			}
			else
			{
				// Even n uses an n-point reorder, even-index samples ascending then odd-index
				// samples descending; for n=4, x_re is r0 r2 r3 r1. Both loops step i by 2, so
				// they rely on n being even.
				norm_mul = 2.0/norm;
				x_re = new double[n];
				x_im = new double[n];
				i = 0;
				for(k=0; k<n2; k++)
				{
					x_re[k] = r[i];
					i+=2;
				}
				i = n-1;
				for(k=n2; k<n; k++)
				{
					x_re[k] = r[i];
					i-=2;
				}

				//  set imaginary canponent to 0
				x_im.Initialize();

				// call FFT
				FftwTransform.TransformRaw(x_re,x_im,x_re,x_im,ImageGear.FreqIP.ImGearTransformDirections.FORWARD,ImageGear.FreqIP.ImGearFFTScalingMethods.UNITY,false,n,1);
			}
			// Only the real part of each rotated bin is kept, and r is overwritten in place.
			for(k=0; k<n; k++)
			{
				r[k] = (cs_N[k]*x_re[k]-sn_N[k]*x_im[k])*norm_mul;
			}
		}

		/// <summary>
		/// Always uses the 2n-point mirrored extension of both planes, whatever the parity of n; re
		/// and im become the real and imaginary parts of each bin rotated by −πk/2n, divided by
		/// √(2n).
		/// </summary>
		static private void DirectDCT2_1d(double[] re, double[] im, int n)
		{	
			int i;
			double norm;
			double[] cs_N = new double[n];
			double[] sn_N = new double[n];	
			int k;
			double phase_inc;

			norm = System.Math.Sqrt(2.0*(double)n);

			phase_inc = System.Math.PI/(2.0*(double)n);
			for(k=0; k<n; k++)
			{
				cs_N[k] = System.Math.Cos(phase_inc*(double)k);
				sn_N[k] = -System.Math.Sin(phase_inc*(double)k);
			}
			cs_N[0] = cs_N[0]/System.Math.Sqrt(2.0);
			
			double[] x_reP = new double[2*n];
			double[] x_imP = new double[2*n];
			Array.Copy(re, 0, x_reP, 0, n);
			Array.Copy(im, 0, x_imP, 0, n);
			
			// Index i takes sample 2n−1−i, so i=n takes the last sample and the second half is the
			// first half reversed.
			for(i=n;i<2*n;i++)
			{
				x_reP[i] = re[2*n-1-i];
				x_imP[i] = im[2*n-1-i];
			}
			//////////////////////////////////////////
			// do FFT
			FftwTransform.TransformRaw(x_reP,x_imP,x_reP,x_imP,ImageGear.FreqIP.ImGearTransformDirections.FORWARD,ImageGear.FreqIP.ImGearFFTScalingMethods.UNITY,false,2*n,1);
			//////////////////////////////////////////
			for(i=0;i<n;i++)
			{
				re[i] = (cs_N[i]*x_reP[i]-sn_N[i]*x_imP[i])/norm;
				im[i] = (cs_N[i]*x_imP[i]+sn_N[i]*x_reP[i])/norm;
			}
		}

		/// <summary>
		/// Inverts the real DirectDCT2_1d: twiddles here carry the √(2n) factor and a positive
		/// sine, so each coefficient is multiplied by √(2n)·e^{iπk/2n} before an inverse FFT.
		/// </summary>
		static private void InverseDCT2_1d(double[] r, int n)
		{
			double[] cs_N = new double[n];
			double[] sn_N = new double[n];
			int k;
			double norm, phase_inc;
			int FFT_N;
			double[] x_re, x_im; 

			norm = System.Math.Sqrt(2.0*(double)n);

			FFT_N = 2*n;
			phase_inc = System.Math.PI/(double)FFT_N;

			double nn;
			for(k=0; k<n; k++)
			{
				nn = (double)k;
				cs_N[k] = norm*System.Math.Cos(nn*phase_inc);
				sn_N[k] = norm*System.Math.Sin(nn*phase_inc);
			}

			// odd length
			if(n%2==1)
			{
				// Odd n builds a 2n-point spectrum: bins 0..n−1 hold the rotated coefficients, bin
				// n is zero, and bins n+1..2n−1 hold coefficient n−l times sn[l] − i·cs[l] for l =
				// 1..n−1; the first n real outputs are the samples.
				cs_N[0] *= System.Math.Sqrt(2.0);
				x_re = new double[FFT_N];
				x_im = new double[FFT_N];
				for(k=0; k<n; k++)
				{
					x_re[k] = cs_N[k]*r[k];
					x_im[k] = sn_N[k]*r[k];
				}
				// k equals n here, left over from the loop, so this zeroes bin n.
				x_re[k] = x_im[k] =0.0;
				k++;
				int l = 1; 
				for(; k<FFT_N; k++)
				{
					x_re[k] = sn_N[l]*r[n-l];
					x_im[k] = -cs_N[l]*r[n-l];
					l++;
				}
				FftwTransform.TransformRaw(x_re,x_im,x_re,x_im,ImageGear.FreqIP.ImGearTransformDirections.INVERSE,ImageGear.FreqIP.ImGearFFTScalingMethods.UNITY,false,FFT_N,1);
				Array.Copy(x_re, 0, r, 0, n);				
			}
			else
			{
				// Even n runs an n-point inverse FFT and then undoes the forward reorder; for n=4,
				// r becomes x0 x3 x1 x2, because l is incremented before x_re[n−l] is read.
				cs_N[0] /= System.Math.Sqrt(2.0);
				x_re = new double[n];
				x_im = new double[n];
				for(k=0; k<n; k++)
				{
					x_re[k] = cs_N[k]*r[k];
					x_im[k] = sn_N[k]*r[k];
				}
				FftwTransform.TransformRaw(x_re,x_im,x_re,x_im,ImageGear.FreqIP.ImGearTransformDirections.INVERSE,ImageGear.FreqIP.ImGearFFTScalingMethods.UNITY,false,n,1);
				int l = 0;
				// Writes samples in pairs, which needs the even n this branch guarantees.
				for(k=0; k<n; k+=2)
				{
					r[k] = x_re[l++];
					r[k+1] = x_re[n-l];
				}
			}
		}

		/// <summary>
		/// Complex form of the odd-length branch, used for any n: the same 2n-point spectrum with
		/// bin n zero, but each twiddle multiplies the complex coefficient, and the tail holds
		/// coefficient n−l times −i·√(2n)·e^{iπl/2n}.
		/// </summary>
		static private void InverseDCT2_1d(double[] re, double[] im, int n)
		{
			double[] cs_N = new double[n];
			double[] sn_N = new double[n];
			double norm;
			int i;
			int newN;
			double[] x_re,x_im;
			int k, l;
			double phase_inc;

			norm = System.Math.Sqrt(2.0*(double)n);

			double nn;
			phase_inc = System.Math.PI/(2.0*(double)n);
			for(k=0;k<n;k++)
			{
				nn = (double)k;
				cs_N[k] = norm*System.Math.Cos(nn*phase_inc);
				sn_N[k] = norm*System.Math.Sin(nn*phase_inc);
			}
			// Only the k=0 weight is raised by √2; the tail loop starts at l=1, so it never reads
			// that weight.
			cs_N[0] *= System.Math.Sqrt(2.0);

			newN = n*2;
			x_re = new double[newN];
			x_im = new double[newN];
			for(i=0;i<n;i++)
			{
				x_re[i] = cs_N[i]*re[i] - sn_N[i]*im[i];
				x_im[i] = sn_N[i]*re[i] + cs_N[i]*im[i];
			}
			// i equals n after the loop, so bin n is zeroed.
			x_re[i] = x_im[i] = 0.0;
			i++;
			l = 1;
			for(; i<newN; i++)
			{
				k = n-l;
				x_re[i] = sn_N[l]*re[k] + cs_N[l]*im[k];
				x_im[i] = -cs_N[l]*re[k] + sn_N[l]*im[k];
				l++;
			}
			FftwTransform.TransformRaw(x_re,x_im,x_re,x_im,ImageGear.FreqIP.ImGearTransformDirections.INVERSE,ImageGear.FreqIP.ImGearFFTScalingMethods.UNITY,false,newN,1);			
			// Keeps only the first n of the 2n inverse-FFT outputs.
			Array.Copy(x_re, 0, re, 0, n);			
			Array.Copy(x_im, 0, im, 0, n);			
		}

		/// <summary>
		/// Computes, for k=1..n, the sum over j of r[j−1]·sin(πjk/(n+1)) from a 2(n+1)-point odd
		/// extension: zero, the samples, zero, then the negated samples reversed; for n=2, x_re is
		/// 0 r0 r1 0 −r1 −r0. An odd real sequence has a purely imaginary spectrum, so −x_im/2
		/// gives the sums.
		/// </summary>
		static private void DirectDCT3_1d(double[] r, int n)
		{
			int k;
			int FFT_N;
			double[] x_re;
			double[] x_im;
			
			FFT_N = 2*(n+1);
			x_im = new double[FFT_N];
			x_re = new double[FFT_N];
			
			x_im.Initialize();
			
			x_re.Initialize();
			// New arrays start at zero, so indices 0 and n+1, which no loop writes, stay zero as
			// the odd extension needs.
			for(k=1; k<n+1; k++)
			{
				x_re[k] = r[k-1];
			}
			for(k=n+2; k<FFT_N; k++)
			{
				x_re[k] = -r[FFT_N-k-1];
			}
			FftwTransform.TransformRaw(x_re,x_im,x_re,x_im,ImageGear.FreqIP.ImGearTransformDirections.FORWARD,ImageGear.FreqIP.ImGearFFTScalingMethods.UNITY,false,FFT_N,1);
			
			for(k=1; k<n+1; k++)
			{
				r[k-1] = -x_im[k]/2.0;
			}
		}

		/// <summary>
		/// The transform is linear, so one FFT serves both planes: the real plane's sine sums land
		/// in −x_im/2 and the imaginary plane's in x_re/2.
		/// </summary>
		static private void DirectDCT3_1d(double[] re,double[] im, int n)
		{
			int k;
			int FFT_N;
			double[] x_re, x_im;
			
			FFT_N = 2*(n+1);
			x_re = new double[FFT_N];
			x_im = new double[FFT_N];
			
			x_im.Initialize();
			x_re.Initialize();
			for(k=1; k<n+1; k++)
			{
				x_im[k] = im[k-1];
				x_re[k] = re[k-1];
			}
			for(k=n+2; k<FFT_N; k++)
			{
				x_im[k] = -im[FFT_N-k-1];
				x_re[k] = -re[FFT_N-k-1];
			}
			FftwTransform.TransformRaw(x_re,x_im,x_re,x_im,ImageGear.FreqIP.ImGearTransformDirections.FORWARD,ImageGear.FreqIP.ImGearFFTScalingMethods.UNITY,false,FFT_N,1);

			for(k=1; k<n+1; k++)
			{
				re[k-1] = -x_im[k]/2.0;
				im[k-1] = x_re[k]/2.0;
			}
		}

		/// <summary>
		/// Applying the n-point sine transform twice scales a vector by (n+1)/2, so multiplying by
		/// 2/(n+1) inverts it; for size=3 the factor is 0.5.
		/// </summary>
		static private void DctInverse(double[] data, int size)
		{
			double norm = 2.0/(size+1);
			DirectDCT3_1d(data, size);
			for(int i=0; i<size; i++)
			{
				data[i] = norm*data[i];
			}
		}

		/// <summary>
		/// Complex counterpart; both planes get the same factor.
		/// </summary>
		static private void DctInverse(double[] re, double[] im, int size)
		{
			double norm = 2.0/((double)size+1);
			DirectDCT3_1d(re, im, size);	
			for(int i=0; i<size; i++)
			{
				re[i] = norm*re[i];
				im[i] = norm*im[i];
			}		
		}
	}
}




namespace FourierTransform
{
	/// <summary>
	/// Filters every channel of an integer raster page in place.
	/// </summary>
	internal class ConvolutionFilter 
	{
		/// <summary>
		/// The page's DIB is cast to ArrayDIB; kernel is row-major, kernelWidth by kernelHeight,
		/// and the filtered plane is multiplied by scale. With addToSource, the original sample is
		/// added to the filtered value before clamping.
		/// </summary>
		internal static void ApplyToRaster(ImageGear.Core.ImGearRasterPage page, int[] kernel, int kernelWidth, int kernelHeight, double scale, bool addToSource)
		{
			int i,j,k;
			double[] data;
			int[] c;

			int ch;

			ImageGear.Core.ImGearArrayRef r;

			ArrayDIB d = ((ImageGear.Core.ImGearPage) page).DIB as ArrayDIB;

			int w1 = d.Width;
			int h1 = d.Height;
			int channels = d.ChannelCount;
			int bpc = d.BitsPerChannel;

			int depth = d.BitDepth;
			ImageGear.Core.ImGearColorSpace cs = d.ColorSpace;

			// Accepted are one-channel IHS pages at 8, 16 or 32 bits, or any page whose
			// colour-space value has a low byte equal to Unknown's; anything else raises
			// IP_FUNCTION_NOT_APPLICABLE_TO_DIB.
			if ( (cs.Value == ImageGear.Core.ImGearColorSpaceIDs.IHS) && (channels == 1) &&
				((depth == 8)||(depth==16)||(depth==32)) )
			{}
			else
			{
				if(((int)cs.Value & 0xFF) != (int)ImageGear.Core.ImGearColorSpaceIDs.Unknown)
					ImageGear.Core.ImGearException.ThrowError(ImageGear.Core.ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }


			// Channel ch starts at sample offset c[ch] within each pixel, and the map is the
			// identity.
			c = new int[channels];

			for(i=0; i<channels; i++)
			{
				c[i] = i;
			}

			// One plane of doubles, reused for each channel in turn.
			data = new double[w1*h1];
			double tmp;

			// This is the value range for the channel depth; for example, unsigned 8 bits gives
			// [0, 255] and signed 8 bits gives [-128, 127].
			long range = d.Signed ? (1L << (bpc - 1)) - 1 : (1L << bpc) - 1;
			// The lowest sample value: −2^(bpc−1) when signed, otherwise 0. Both bounds are long,
			// so the 32-bit unsigned maximum 4294967295 fits.
			long limit = d.Signed ? -(1L << (bpc - 1)) : 0;

			int index = 0;
			// Each channel is gathered, filtered and written back before the next channel is read.
			for (ch=0;ch<channels;ch++)
			{
				///////////////////////////////////////////////
				i = 0;
				// Samples are interleaved, so k steps by channels over w1*channels entries per
				// row; the cast of Content must match the signedness and bpc, or it throws.
				if(d.Signed)
				{
					switch(bpc)
					{
						case 8:
							for(j=0;j<h1;j++)
							{
								r = d.GetRaster(j);
								sbyte[] sourceByte = (sbyte[])r.Content;
								for(k=c[ch];k<w1*channels;k+=channels)
								{
									data[i++] = sourceByte[r.Offset + k];
								}
							}
							break;
						case 16:
							for(j=0;j<h1;j++)
							{
								r = d.GetRaster(j);
								short[] sourceShort = (short[])r.Content;
								for(k=c[ch];k<w1*channels;k+=channels)
								{
									data[i++] = sourceShort[r.Offset + k];
								}
							}
							break;
						case 32:
							for(j=0;j<h1;j++)
							{
								r = d.GetRaster(j);
								int[] sourceInt = (int[])r.Content;
								for(k=c[ch];k<w1*channels;k+=channels)
								{
									data[i++] = sourceInt[r.Offset + k];
								}
							}
							break;
						// Depths other than 8, 16 and 32 are neither read here nor written below.
						default:
							break;
					}
				}
				else
				{
					switch (bpc)
					{
						case 8:
							for(j=0;j<h1;j++)
							{
								r = d.GetRaster(j);
								byte[] sourceByte = (byte[])r.Content;
								for(k=c[ch];k<w1*channels;k+=channels)
								{
									data[i++] = sourceByte[r.Offset + k];
								}
							}
							break;
						case 16:
							for(j=0;j<h1;j++)
							{
								r = d.GetRaster(j);
								ushort[] sourceUShort = (ushort[])r.Content;
								for(k=c[ch];k<w1*channels;k+=channels)
								{
									data[i++] = sourceUShort[r.Offset + k];
								}
							}
							break;
						case 32:
							for(j=0;j<h1;j++)
							{
								r = d.GetRaster(j);
								uint[] sourceUInt = (uint[])r.Content;
								for(k=c[ch];k<w1*channels;k+=channels)
								{
									data[i++] = sourceUInt[r.Offset + k];
								}
							}
							break;
						default:
							break;
					}
				}

				///////////////////////////////
				Correlate(data,w1,h1,kernel,kernelWidth,kernelHeight,scale);
				/////////////////////////////////

				index = 0;

				// Write-back walks pixels in the same order as the gather, so index follows the
				// same sequence i did.
				if(d.Signed)
				{
					switch(bpc)
					{
						case 8:
							for(j=0;j<h1;j++)
							{
								r = d.GetRaster(j);
								for(k=c[ch];k<w1*channels;k+=channels)
								{
									tmp = data[index++];
									// The original sample is read before the next line overwrites
									// it.
									if(addToSource) tmp += ((sbyte[])r.Content)[r.Offset + k];
									// Clamps, then casts, and the cast truncates toward zero; for
									// unsigned 8-bit, 300.7 becomes 255, −3.2 becomes 0 and 12.9
									// becomes 12.
									tmp = tmp>range? range : tmp< limit ? limit : tmp; 
									((sbyte[])r.Content)[r.Offset + k] = (sbyte)tmp;
								}
							}
							break;
						case 16:
							for(j=0;j<h1;j++)
							{
								r = d.GetRaster(j);
								for(k=c[ch];k<w1*channels;k+=channels)
								{
									tmp = data[index++];
									if(addToSource) tmp += ((short[])r.Content)[r.Offset + k];
									tmp = tmp>range? range : tmp< limit ? limit : tmp; 
									((short[])r.Content)[r.Offset + k] = (short)tmp;
								}
							}
							break;
						case 32:
							for(j=0;j<h1;j++)
							{
								r = d.GetRaster(j);
								for(k=c[ch];k<w1*channels;k+=channels)
								{
									tmp = data[index++];
									if(addToSource) tmp += ((int[])r.Content)[r.Offset + k];
									tmp = tmp>range? range : tmp< limit ? limit : tmp; 
									((int[])r.Content)[r.Offset + k] = (int)tmp;
								}
							}
							break;
						default:
							break;
					}
				}
				else
				{
					switch (bpc)
					{
						case 8:
							for(j=0;j<h1;j++)
							{
								r = d.GetRaster(j);
								for(k=c[ch];k<w1*channels;k+=channels)
								{
									tmp = data[index++];
									if(addToSource) tmp += ((byte[])r.Content)[r.Offset + k];
									tmp = tmp>range? range : tmp< limit ? limit : tmp; 
									((byte[])r.Content)[r.Offset + k] = (byte)tmp;
								}
							}
							break;
						case 16:
							for(j=0;j<h1;j++)
							{
								r = d.GetRaster(j);
								for(k=c[ch];k<w1*channels;k+=channels)
								{
									tmp = data[index++];
									if(addToSource) tmp += ((ushort[])r.Content)[r.Offset + k];
									tmp = tmp>range? range : tmp< limit ? limit : tmp; 
									((ushort[])r.Content)[r.Offset + k] = (ushort)tmp;
								}
							}
							break;
						case 32:
							for(j=0;j<h1;j++)
							{
								r = d.GetRaster(j);
								for(k=c[ch];k<w1*channels;k+=channels)
								{
									tmp = data[index++];
									if(addToSource) tmp += ((uint[])r.Content)[r.Offset + k];
									tmp = tmp>range? range : tmp< limit ? limit : tmp; 
									((uint[])r.Content)[r.Offset + k] = (uint)tmp;
								}
							}
							break;
						default:
							break;
					}
				}
				///////////////////////////////////////////////
			} 
		}
		/// <summary>
		/// Filters the w×h plane re in place with the w1×h1 integer kernel k0 and multiplies the
		/// result by c. Both are zero-padded to (w+w1−1)×(h+h1−1), so multiplying their spectra
		/// gives the full linear result with no wrap-around.
		/// </summary>
		private static void Correlate(double[] re,int w, int h, int[] k0, int w1, int h1, double c)
		{
			int x,y;
			double[] rreal,iimag,kreal,kimag;
			double buf_r;
			int index;
			// For w=h=4 and a 3×3 kernel, the grid is 6×6, 36 entries.
			int ne = (h1+h-1)*(w1+w-1);
			int[] NE = new int[2];
			NE[0] = w1+w-1;NE[1]=h1+h-1;

			rreal = new double[ne];
			iimag = new double[ne];
			kreal = new double[ne];
			kimag = new double[ne];

			System.Array.Clear(rreal, 0, ne);
			System.Array.Clear(iimag, 0, ne);
			System.Array.Clear(kreal, 0, ne);
			System.Array.Clear(kimag, 0, ne);

			// The image goes into the top-left corner of the grid, using the padded width as its
			// row stride.
			for(y=0; y<h; y++)
			{
				for(x=0; x<w; x++)
				{
					rreal[(w1+w-1)*y+x] = re[w*y+x];
				}
			}

			for(y=0; y<h1; y++)
			{
				for(x=0; x<w1; x++)
				{
					kreal[(w1+w-1)*y+x] = k0[w1*y+x];
				}
			}
    
			// The 2D calls pass width then height, and both forward transforms use UNITY scaling.
			FftwTransform.TransformRaw(rreal, iimag, rreal, iimag,ImageGear.FreqIP.ImGearTransformDirections.FORWARD,ImageGear.FreqIP.ImGearFFTScalingMethods.UNITY,false,NE[0],NE[1]);
			FftwTransform.TransformRaw(kreal, kimag, kreal, kimag,ImageGear.FreqIP.ImGearTransformDirections.FORWARD,ImageGear.FreqIP.ImGearFFTScalingMethods.UNITY,false,NE[0],NE[1]);

			for(y=0; y<h+h1-1; y++)
			{
				for(x=0; x<w1+w-1; x++)
				{
					index = (w1+w-1)*y+x;
					// Complex product of the two spectra; buf_r holds the new real part so
					// rreal[index] still has its old value when the imaginary part is computed.
					buf_r = rreal[index]*kreal[index] - iimag[index]*kimag[index];
					iimag[index]	   = iimag[index]*kreal[index] + kimag[index]*rreal[index];
					rreal[index] = buf_r;
				} 
			}

			FftwTransform.TransformRaw(rreal, iimag, rreal, iimag,ImageGear.FreqIP.ImGearTransformDirections.INVERSE,ImageGear.FreqIP.ImGearFFTScalingMethods.N,false,NE[0],NE[1]);

			index=0;
			// Crops the w×h window starting at ((w1−1)/2, (h1−1)/2), which centres the kernel; a
			// 3×3 kernel starts at (1,1), and a 4-wide kernel also starts at 1 through integer
			// division.
			for(y= (h1-1)/2;y<h+(h1-1)/2; y++)
			{
				for(x=(w1-1)/2; x<w+(w1-1)/2; x++)
				{
					re[index++] = rreal[(w1+w-1)*y+x]*c;
				}
			}
		}
	}
}
