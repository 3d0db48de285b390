/*
 * Builds an enlarged image whose margins hold a smooth cubic ramp between a given maximum and
 * minimum pixel value, then places the source pixels inside it at an offset set by a distance and
 * an angle. PadImage computes one ramp first. It derives from that ramp the left and right edge
 * ramps of each border row and fills the top and bottom bands from it. The middle rows get the
 * last edge ramps, and the source rows are copied over the result last. DoIpCubicInterpolate
 * computes every ramp pixel.
 */
using App.Metadata;
using System;
using ImageGear.Core;

namespace App.Imaging
{
	/// <summary>
	/// This file contains classes used for functionality of Image Cleanup & Border removal
	/// </summary>

	// pads images with an interpolated border
    /// <exclude/>
	internal class ImagePadder
	{
	    #region Internal Methods

		//***********************************************************************
		/// <summary>
		/// This internal function 
		/// applies the cubic interpolation between two pixels and stores the result in the destination
		/// </summary>
		/// <param name="dst">destination pixels</param>
		/// <param name="dstRow">destination pixel index</param>
		/// <param name="src">pixels reached at fraction 1</param>
		/// <param name="srcRow">source pixel index</param>
		/// <param name="dst2">pixels reached at fraction 0</param>
		/// <param name="dst2Row">index in dst2</param>
		/// <param name="nBitSize">bits per channel</param>
		/// <param name="bSigned">if signed or unsigned</param>
		/// <param name="k">fraction for interpolation</param>
		//***********************************************************************
		static private void DoIpCubicInterpolate( ImGearPixelArray dst, int dstRow, ImGearPixelArray src, int srcRow, ImGearPixelArray dst2, int dst2Row, int nBitSize, bool bSigned,	double k )
		{		
			int ch;
			double k_k, k_k_k, p, q;
			
			// Blends as a + (b - a)(3k^2 - 2k^3), with a from dst2 and b from src, written as
			// p*k^3 + q*k^2 + a. At k = 0 it gives a, and at k = 1 it gives b. Example: a = 0, b =
			// 100, k = 0.5 gives p = -200, q = 300, and -25 + 75 + 0 = 50.
			k_k = k * k;
			k_k_k = k_k * k;
        	
			// Only 8, 16 and 32 bits per channel are handled; any other size leaves dst unchanged.
			switch ( nBitSize )
			{
				case 8:
					// Signed samples are read through sbyte, or short for 16 bits, so negative
					// values keep their sign in the blend, and the result is narrowed back through
					// the same type.
					if ( bSigned )
						for ( ch = 0; ch < dst.ChannelCount ; ch++ )
						{
							p = 2 * ( (sbyte)dst2[ dst2Row, ch ] - (sbyte)src[ srcRow, ch ] );
							q = -3 * ( (sbyte)dst2[ dst2Row, ch ] - (sbyte)src[ srcRow, ch ] );
							dst[ dstRow, ch ] = (byte)(sbyte)( p * k_k_k + q * k_k + (sbyte)dst2[ dst2Row, ch ] );
						}
					else
						for ( ch = 0; ch < dst.ChannelCount ; ch++ )
						{
							p = 2 * ( dst2[ dst2Row, ch ] - src[ srcRow, ch ] );
							q = -3 * ( dst2[ dst2Row, ch ] - src[ srcRow, ch ] );
							dst[ dstRow, ch ] = (byte)( p * k_k_k + q * k_k + dst2[ dst2Row, ch ] );
						}
					break;
				case 16:
					if ( bSigned )
						for ( ch = 0; ch < dst.ChannelCount ; ch++ )
						{
							p = 2 * ( (short)dst2[ dst2Row, ch ] - (short)src[ srcRow, ch ] );
							q = -3 * ( (short)dst2[ dst2Row, ch ] - (short)src[ srcRow, ch ] );
							dst[ dstRow, ch ] = (int)(short)( p * k_k_k + q * k_k + (short)dst2[dst2Row,ch] );
						}
					else {		
						for( int i = 0; i < dst.ChannelCount ; i++ )
						{
							p = 2 * ( (ushort)dst2[ dst2Row, i ] - (ushort)src[ srcRow, i ] );
							q = -3 * ( (ushort)dst2[ dst2Row, i ] - (ushort)src[ srcRow, i ] );
							dst[ dstRow, i ] = (int)(ushort)( p * k_k_k + q * k_k + (ushort)dst2[dst2Row,i]);
						}
					}
					break;
				case 32:
					for ( ch = 0; ch < dst.ChannelCount ; ch++ )
					{
						p = 2.0 * ( dst2[ dst2Row, ch ] - src[ srcRow, ch ] );
						q = -3.0 * ( dst2[ dst2Row, ch ] - src[ srcRow, ch ] );
						dst[ dstRow, ch ] = (int)( p * k_k_k + q * k_k + dst2[ dst2Row, ch ] );
					}
					break;
				default:
					break;
			}
		}

        #endregion
        
		//***********************************************************************
		// Pads the image by twice the given size with a cubic ramp between the
		// minimum and maximum pixel values and places the source image at an
		// offset given by a distance and an angle in degrees
		//***********************************************************************
		public static ImGearDIB PadImage(ImGearDIB src,int filtSizeVert,int filtConstantVert, int nRotation,ImGearPixel sMinVal,ImGearPixel sMaxVal)
		{
			// no padding requested
            if (filtSizeVert <= 0)
				return src;
			int k, n;
            // The cast requires src to be an ArrayDIB; any other ImGearDIB fails here.
            ArrayDIB rSrc = (ArrayDIB)src;
            int srcChannelCount = rSrc.ChannelCount;
            int srcBitSize = rSrc.BitsPerChannel;
            bool srcSigned = rSrc.Signed;
            
			int src_width = rSrc.Width;
			int src_height = rSrc.Height;
			// From here filtSizeVert is the doubled size, which is both the total added to each
			// dimension and the length of every ramp. Doubling a positive size keeps the divisor
			// filtSizeVert - 1 at 1 or more.
			filtSizeVert = filtSizeVert * 2;
			ArrayDIB dst = new ArrayDIB(src_width + filtSizeVert, src_height + filtSizeVert, rSrc.ColorSpace, rSrc.ChannelDepths, true);
			ImGearDIB.CopyAttributes(dst, rSrc);
			// Spacing that puts the last of filtSizeVert samples on fraction 1; an input size of 2
			// gives ramp length 4 and fractions 0, 1/3, 2/3 and 1.
			double fracDis = 1.0 / (filtSizeVert-1);
			double fracD = 0;
			int dst_width = dst.Width;
			int dst_height = dst.Height;			
			ImGearPixelArray vertical_src_line = new ImGearPixelArray(1 ,srcChannelCount,srcBitSize);
			ImGearPixelArray vertical_src_extended_line = new ImGearPixelArray( 1 , srcChannelCount ,srcBitSize);			
			for ( k = 0; k < srcChannelCount; k++)
			{
                vertical_src_line[0, k] = sMinVal[k];
                vertical_src_extended_line[0, k] = sMaxVal[k];
			}

			ImGearPixelArray lineThing = new ImGearPixelArray(src_width - filtSizeVert, srcChannelCount , srcBitSize);
			ImGearPixelArray tmp_new = new ImGearPixelArray(filtSizeVert, srcChannelCount ,srcBitSize);
			ImGearPixelArray tmp2 = new ImGearPixelArray(filtSizeVert, srcChannelCount , srcBitSize);			
			ImGearPixelArray br_new = new ImGearPixelArray(filtSizeVert, srcChannelCount , srcBitSize);			

			k = 0;
			n=0;
			fracD = 0;

			// tmp_new runs from sMaxVal at index 0 to sMinVal at the last index; the clamp stops
			// rounding error in the summed fraction from passing 1.
			while (k < filtSizeVert)
			{
				if (fracD > 1)
					fracD = 1;

				DoIpCubicInterpolate (tmp_new, k, vertical_src_line, 0, vertical_src_extended_line, 0, srcBitSize, srcSigned, fracD);
				fracD += fracDis;
                k++;
			}


			int dst_width_dif = dst_width - filtSizeVert;

			k = 0;
			// For border row k, tmp2 ramps from sMaxVal at column 0 to tmp_new[k], and br_new
			// ramps the other way, so both corners fade to sMaxVal at the outer edge. Each row is
			// also mirrored to row dst_height-1-k.
			while (k < filtSizeVert)
			{
				n = 0;
				fracD = 0;
				while (n < filtSizeVert)
				{
					if (fracD > 1)
						fracD = 1;

					DoIpCubicInterpolate (tmp2, n, tmp_new, k, vertical_src_extended_line, 0, srcBitSize, srcSigned, fracD);
					// set the vertical pixel seperately
					DoIpCubicInterpolate (br_new, n, vertical_src_extended_line, 0, tmp_new, k, srcBitSize, srcSigned, fracD);

					fracD += fracDis;
					n++;
				}
				dst.UpdateRowFrom (0 , k, tmp2);
				dst.UpdateRowFrom (dst_width_dif , k, br_new);
				dst.UpdateRowFrom (0 , dst_height-1 - k , tmp2);
				dst.UpdateRowFrom (dst_width_dif , dst_height-1 - k , br_new);
				k++;
			}

			k = 0;
			// Top and bottom band rows between the corners repeat the single value tmp_new[k] from
			// column filtSizeVert to src_width - 1, where the right corner block begins.
			while (k < filtSizeVert)
			{
				for ( n = 0 ; n < src_width - filtSizeVert ; n++)
				{
                    Array.Copy(tmp_new.Data, k * srcChannelCount, lineThing.Data, n * srcChannelCount,srcChannelCount);
				}
                dst.UpdateRowFrom(filtSizeVert, k, lineThing);
                dst.UpdateRowFrom(filtSizeVert, dst_height-1 - k, lineThing);
				k++;
			}

			dst_width_dif = dst_width - filtSizeVert;
			// Middle rows reuse tmp2 and br_new as left by the last corner row (k = filtSizeVert -
			// 1), and they meet the bottom band at row src_height exactly.
			for (k=0; k < src_height - filtSizeVert; k++)
			{
				dst.UpdateRowFrom(0 , k + filtSizeVert , tmp2);
				dst.UpdateRowFrom(dst_width_dif , k + filtSizeVert ,br_new);
			}

			double angle = nRotation * 3.14159 / 180;
			
			// Half the padding minus the cosine or sine part of the distance, rounded by adding
			// 0.5 and truncating. For an input size of 10, filtConstantVert 4 and rotation 0, dx =
			// (int)(10 - 4 + 0.5) = 6 and dy = 10.
			int dx = (int)( filtSizeVert / 2 - filtConstantVert * Math.Cos(angle) + 0.5);
			int dy = (int)( filtSizeVert / 2 - filtConstantVert * Math.Sin(angle) + 0.5);

			// Clamping to 0..filtSizeVert keeps the source, which is filtSizeVert smaller in each
			// dimension, fully inside dst.
			if (dx < 0) dx = 0; else
				if (dx > (int)filtSizeVert) dx = (int)filtSizeVert;

			if (dy < 0) dy = 0; else
				if (dy > (int)filtSizeVert) dy = (int)filtSizeVert;

            // Source rows go in last, so they overwrite any ramp pixels beneath them.
            for (k = 0; k < src_height; k++)
			{
                ImGearPixelArray src_line = (ImGearPixelArray)rSrc.GetRowCopy(0, k, src_width);
                dst.UpdateRowFrom(dx, dy + k, src_line);
            }
		
            return dst;
		}
	}

}
