/*
 * Shears an image in place by shifting each row or column by a per-line amount taken from a curve
 * of values. The constructor turns the curve into pixel shifts, clipped to the lines after the
 * start position, and prepares a line of fill colour. Shear then calls CheckShear, which picks row
 * or column processing. Each line is copied out and shifted by Flip into a reused buffer, with
 * vacated pixels filled by the chosen style. It is optionally blended between two neighbouring
 * whole shifts by Interpolate, then written back.
 */
using App.Metadata;
using System;
using ImageGear.Core;
using ImageGear.Processing;

namespace App.Imaging
{
	internal class ImageShearer
	{
		double [] curvePointsDouble = null;
		int [] curvePointsInt = null;
		ImGearDIB dib = null;
		int startingPosition;

		ImGearShearFillStyle backgroundFillStyle;

		bool isVertical;
		bool interpolate;

		System.Array flippedArray;

		int channelCount;

		public ImageShearer(ImGearDIB srcdib, 
			int startPos, 
			double [] curvePoints, 
			ImGearShearFillStyle fillStyle,
			bool interpolate,
			bool vertical,
			ImGearPixel color)
		{
			int width;
			int height;
			int count = curvePoints.Length;

			this.backgroundFillStyle = fillStyle;
			this.isVertical = vertical;
			this.dib = srcdib;
			this.interpolate = interpolate;
			startingPosition = startPos;

			if ( startingPosition <= 0 )
			{
				startingPosition = 0;
			}

			if ( count < 0 )
			{
				count = 0;
			}

			// Here width is the length of each shifted line and height is the number of lines.
			// With vertical set, rows are shifted; otherwise columns are, and the two sizes swap.
			if( isVertical )
			{
				width = dib.Width;
				height = dib.Height;
			}
			else
			{
				height = dib.Width;
				width = dib.Height;
			}

			if ( startingPosition >= height )
			{
				startingPosition = height - 1;
			}

			// Curve values past the last line are ignored, and an empty curve shears nothing.
			if ( startingPosition + count >  height )
			{
				count = height - startingPosition;
			}

			channelCount = srcdib.ChannelCount;

			if ( fillStyle == ImGearShearFillStyle.FillColor )
			{
				byte arrayElement = 0;
				System.Type elementType;

				if ( srcdib is RunLengthDib)
				{
					elementType = arrayElement.GetType();
				}
				else
				{
					elementType = ((ArrayDIB)srcdib).Pixels.GetType().GetElementType();
				}

				channelCount = srcdib.ChannelCount;

				// Holds one full line of the fill colour for Flip to use. It stays zeroed when the
				// colour is null or its element type differs from the image's.
				flippedArray = System.Array.CreateInstance(elementType, width*srcdib.ChannelCount);

				if ( ((color != null) && ( color.Channels.GetType().GetElementType() == elementType )) )
				{
					// Copies only the channels both the image and the colour have, while each
					// pixel still advances by the image's channel count.
					if ( channelCount > color.ChannelCount )
					{
						channelCount = color.ChannelCount;
					}

					int position = 0;

					for (int i = 0; i < width; i++)
					{
						System.Array.Copy(color.Channels, 0, flippedArray, position, channelCount);
						position += srcdib.ChannelCount;
					}
				}
			}

			if ( this.interpolate )
			{
				double [] a = new double[count];
				for ( int i = 0; i < a.Length; i++ )
				{
					double d;

					// RepeatEdge clamps the value to [-1, 1]. The other styles keep only the
					// fractional part, because (int) truncates toward zero, so 1.25 becomes 0.25
					// and -1.25 becomes -0.25. The result times the line length gives the shift in
					// pixels.
					if ( backgroundFillStyle == ImGearShearFillStyle.RepeatEdge )
					{
						if (curvePoints[i] >= 1.0)
						{
							d = 1.0;
						}
						else if ( curvePoints[i] <= -1.0)
						{
							d = -1.0;
						}
						else
						{
							d = curvePoints[i];
						}
					}
					else
					{
						d = curvePoints[i] - (int) curvePoints[i];
					}

					a[i] = d * width;
				}

				curvePointsDouble = a;
			}
			else
			{
				int [] a = new int[count];
				for ( int i = 0; i < a.Length; i++ )
				{
					double d;

					if ( backgroundFillStyle == ImGearShearFillStyle.RepeatEdge )
					{
						if (curvePoints[i] >= 1.0)
						{
							d = 1.0;
						}
						else if ( curvePoints[i] <= -1.0)
						{
							d = -1.0;
						}
						else
						{
							d = curvePoints[i];
						}
					}
					else
					{
						d = curvePoints[i] - (int) curvePoints[i];
					}
					// Rounds half away from zero. Example: a line length of 200 and a value of
					// -0.3037 give -60.74 - 0.5, truncated to -61.
					a[i] = d > 0.0 ? (int)(d * width + 0.5) : (int)(d * width - 0.5);
				}

				curvePointsInt = a;
			}
		}

		/// <summary>
		/// Writes the source line moved by offset pixels into flippedarray, toward the end when
		/// offset is positive and toward the start otherwise, so every target pixel is written.
		/// Vacated pixels come from the wrapped other end (RepeatRaster), the source's own pixels
		/// there (NoChange), or the fill line (FillColor). Any other style copies the source's
		/// first pixel into them. If |offset| exceeds width, a copy length goes negative.
		/// </summary>
		private void Flip(System.Array array, System.Array flippedarray, int width, int offset)
		{
			int bpp = dib.ChannelCount;
			int j;

			if ( offset > 0 )
			{
				System.Array.Copy(array, 0, flippedarray, offset*bpp, (width - offset)*bpp);
				
				switch (backgroundFillStyle)
				{
					case ImGearShearFillStyle.RepeatRaster:
						System.Array.Copy(array, (width - offset) * bpp, flippedarray, 0, offset*bpp);
						break;
					
					case ImGearShearFillStyle.NoChange:
						System.Array.Copy(array, 0, flippedarray, 0, offset*bpp);
						break;

					case ImGearShearFillStyle.FillColor:
						System.Array.Copy(this.flippedArray, 0, flippedarray, 0, offset*bpp);
						break;

					default:
						{
							int k = 0;
							for (int i = 0; i < offset; i++)
							{
								System.Array.Copy(array, 0, flippedarray, k, bpp);
								k += bpp;
							}
						}
						break;
				}
			}
			else
			{
				offset = -offset;
				System.Array.Copy(array, offset*bpp, flippedarray, 0, (width - offset)*bpp);

				switch ( backgroundFillStyle )
				{
					case ImGearShearFillStyle.RepeatRaster:
						System.Array.Copy(array, 0, flippedarray, (width - offset)*bpp, offset*bpp);
						break;

					case ImGearShearFillStyle.NoChange:
						System.Array.Copy(array, (width - offset)*bpp, flippedarray, (width - offset)*bpp, offset*bpp);
						break;

					case ImGearShearFillStyle.FillColor:
						System.Array.Copy(this.flippedArray, 0, flippedarray, (width - offset)*bpp, offset*bpp);
						break;

					default:
						{
							j = (width - offset) * bpp;
							for (int i = 0; i < offset; i++)
							{
								System.Array.Copy(array, 0, flippedarray, j, bpp);
								j += bpp;
							}
						}
						break;
				}
			}
		}

		private void Interpolate(sbyte [] array, sbyte [] flippedarray, int count, double fraction)
		{
			count *= dib.ChannelCount;
			for (int i = 0; i < count; i++)
				array[i] = (sbyte) (array[i]*(1.0 - fraction) + flippedarray[i]*fraction);
		}

		private void Interpolate(byte [] array, byte [] flippedarray, int count, double fraction)
		{
			count *= dib.ChannelCount;
			for (int i = 0; i < count; i++)
				array[i] = (byte) (array[i]*(1.0 - fraction) + flippedarray[i]*fraction);
		}

		private void Interpolate(short [] array, short [] flippedarray, int count, double fraction)
		{
			count *= dib.ChannelCount;
			for (int i = 0; i < count; i++)
				array[i] = (short) (array[i]*(1.0 - fraction) + flippedarray[i]*fraction);
		}

		private void Interpolate(ushort [] array, ushort [] flippedarray, int count, double fraction)
		{
			count *= dib.ChannelCount;
			for (int i = 0; i < count; i++)
				array[i] = (ushort) (array[i]*(1.0 - fraction) + flippedarray[i]*fraction);
		}


		private void Interpolate(int [] array, int [] flippedarray, int count, double fraction)
		{
			count *= dib.ChannelCount;
			for (int i = 0; i < count; i++)
				array[i] = (int) (array[i]*(1.0 - fraction) + flippedarray[i]*fraction);
		}

		private void Interpolate(uint [] array, uint [] flippedarray, int count, double fraction)
		{
			count *= dib.ChannelCount;
			for (int i = 0; i < count; i++)
				array[i] = (uint) (array[i]*(1.0 - fraction) + flippedarray[i]*fraction);
		}
    
		/// <summary>
		/// Dispatches on bit depth and signedness to a typed blend, which writes array*(1 -
		/// fraction) + flippedarray*fraction into array with a truncating cast. At any other bit
		/// depth, the whole-pixel shift is kept alone.
		/// </summary>
		private void Interpolate(System.Array array, System.Array flippedarray, int columnWidth, double fraction)
		{
			switch (dib.BitsPerChannel)
			{
				case 8:
					if ( dib.Signed)
					{
						Interpolate((sbyte[])array, (sbyte[])flippedarray, columnWidth, fraction);
					}
					else
					{
						Interpolate((byte[])array, (byte[])flippedarray, columnWidth, fraction);
					}
					break;

				case 16:
					if(dib.Signed)
					{
						Interpolate((short[])array, (short[])flippedarray, columnWidth, fraction);
					}
					else
					{
						Interpolate((ushort[])array, (ushort[])flippedarray, columnWidth, fraction);
					}
					break;

				case 32:
					if ( dib.Signed )
					{
						Interpolate((int[])array, (int[])flippedarray, columnWidth, fraction);
					}
					else
					{
						Interpolate((uint[])array, (uint[])flippedarray, columnWidth, fraction);
					}
					break;
			}
		}

		/// <summary>
		/// Shifts rows. The buffers are reused across rows, since Flip overwrites every pixel.
		/// </summary>
		private void RandomShear()
		{
			int width = dib.Width;
			int bpp = dib.ChannelCount;

			ImGearPixelArray array;

			ImGearPixelArray flippedarray = new ImGearPixelArray(width, bpp, dib.BitsPerChannel);
			ImGearPixelArray fracarray = new ImGearPixelArray(width, bpp, dib.BitsPerChannel);

			int size = interpolate ? curvePointsDouble.Length : curvePointsInt.Length;

			for ( int i = 0; i < size ; i++)
			{
				array = dib.GetRowCopy(0, startingPosition + i, width);

				if ( interpolate )
				{
					// count is the whole shift, truncated toward zero; sign is the next shift away
					// from zero, and fraction is the remainder. Example: 2.3 gives count 2, sign 3
					// and fraction 0.3, so each pixel is 0.7 of the 2-pixel shift plus 0.3 of the
					// 3-pixel shift.
					int count = (int) curvePointsDouble[i];
					int sign = (curvePointsDouble[i] > 0.0) ? count + 1 : count - 1;
					double fraction = curvePointsDouble[i] - count;

					if ( fraction < 0 )
					{
						fraction = - fraction;
					}


					// With RepeatEdge, a value of 1 makes count equal the line length, so sign
					// would be one past it. Clamping keeps Flip's copy lengths from going
					// negative.
					if ( backgroundFillStyle == ImGearShearFillStyle.RepeatEdge )
					{
						if ( sign > width )
						{
							sign = width;
						}
						else if ( sign < (- width) )
						{
							sign = - width;
						}
					}

					Flip(array.Data, flippedarray.Data, width, count);
					Flip(array.Data, fracarray.Data, width, sign);
					Interpolate(flippedarray.Data, fracarray.Data, width, fraction);
				}
				else
				{
					Flip(array.Data, flippedarray.Data, width, curvePointsInt[i]);
				}

				dib.UpdateRowFrom(0, startingPosition + i, flippedarray);
			}
		}

		/// <summary>
		/// Follows the same steps as RandomShear, applied to columns with the image height as the
		/// line length.
		/// </summary>
		private void VerticalShear()
		{
			int height = dib.Height;
			int bpp = dib.ChannelCount;

			ImGearPixelArray array;
			ImGearPixelArray flippedarray = new ImGearPixelArray(height, bpp, dib.BitsPerChannel);
			ImGearPixelArray fracarray = new ImGearPixelArray(height, bpp, dib.BitsPerChannel);

			int size = interpolate ? curvePointsDouble.Length : curvePointsInt.Length;


			for ( int i = 0; i < size ; i++)
			{
				array = dib.GetColumnCopy(startingPosition + i, 0, height);

				if ( interpolate )
				{
					int count = (int) curvePointsDouble[i];
					int sign = (curvePointsDouble[i] > 0.0) ? count + 1 : count -1 ;
					double fraction = curvePointsDouble[i] - count;

					if ( fraction < 0 )
					{
						fraction = - fraction;
					}

					if ( backgroundFillStyle == ImGearShearFillStyle.RepeatEdge )
					{
						if ( sign > height )
						{
							sign = height;
						}
						else if ( sign < (- height) )
						{
							sign = - height;
						}
					}

					Flip(array.Data, flippedarray.Data, height, count);
					Flip(array.Data, fracarray.Data, height, sign);
					Interpolate(flippedarray.Data, fracarray.Data, height, fraction);
				}
				else
				{
					Flip(array.Data, flippedarray.Data, height, curvePointsInt[i]);
				}

				dib.UpdateColumnFrom(startingPosition + i, 0, flippedarray);
			}
		}

		private void CheckShear()
		{
			// A set vertical flag shifts rows; otherwise columns are shifted.
			if ( isVertical )
			{
				RandomShear();
			}
			else
			{
				VerticalShear();
			}
		}

		/// <summary>
		/// Shears from the first line and returns the same image instance, now modified.
		/// </summary>
		public static ImGearDIB Shear( 
			ImGearDIB srcdib, 
			double [] curvePoints,
			ImGearShearFillStyle fillstyle,
			bool interpolateargument,
			bool vertical,
			ImGearPixel color)
		{

			ImageShearer shear = new ImageShearer(srcdib, 
				0, 
				curvePoints, 
				fillstyle, 
				interpolateargument, 
				vertical, 
				color);

			shear.CheckShear();
			return srcdib;
		}
	}
}
