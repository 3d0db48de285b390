/*
 * Thins the pixel values of a rectangle in an 8-bit single-channel grayscale image, in place, by
 * moving each pixel one step toward its neighbours along four axes. ThinImage copies the rectangle
 * into a zero-bordered byte buffer, runs the requested number of passes, and writes the buffer
 * back. Each direction raises and then lowers values, using a second buffer of the same size for
 * the intermediate stage. The static channelCount and bitDepth fields are set by ThinImage and
 * read by every helper.
 */
using System;

using ImageGear.Core;
using BagOperations;

namespace App.Imaging
{
	class PixelThinner
	{
	static int channelCount;
	static int bitDepth;

	/// <summary>
	/// Returns the same dib it was given, changed in place.
	/// </summary>
	public static  ImGearDIB ThinImage(ImGearDIB dib, int iterations, IImGearRectangle rect)
	{
		if(!IsGrayscale8Bit(dib))
		{
			ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
		}
		// These must be set before ReadArea, WriteArea and the direction passes run, because each
		// of them switches on bitDepth.
		channelCount = 1;
		bitDepth = 8;
		ImGearRectangle area = ColorConversion.RectangleHelper.ResolveRectangle(dib, rect);
		
		int width = area.Width;
		int height = area.Height;
		Array pixels = null;
		Array work = null;
		int pass;
		switch(bitDepth)
		{
		case 8:
			// The one extra pixel on every side gives each interior pixel neighbours in all eight
			// directions, and the border cells stay zero; for example, a 4x3 area needs
			// (4+2)*(3+2) = 30 bytes.
			pixels = new byte[(width + 2) * (height + 2) * channelCount];
			work = new byte[(width + 2) * (height + 2) * channelCount];
			break;
		default:
			break;
		}
		Array.Clear(pixels, 0, pixels.Length);
		Array.Clear(work, 0, work.Length);
		ReadArea(dib, pixels, area);
		// When iterations is zero or less the pixels are left unchanged, but they are still
		// written back.
		for(pass = 0; pass < iterations; pass++)
			ThinPass(pixels, work, width, height);
		WriteArea(dib, pixels, area);

		return dib;
	}

	static void ReadArea(ImGearDIB dib, Array target, IImGearRectangle rect)
	{
		int j = rect.Width + 2;
		int k = rect.Height + 2;
		int l = 0;
		ImGearPixelArray m = dib.GetAreaCopy(rect.Left, rect.Bottom, rect.Right, rect.Top);
		switch(bitDepth)
		{
		case 8:
		{
			byte[]	n = (byte[])target;
			// The interior is rows 1..height and columns 1..width; values are taken from the copy
			// in sequence, row by row, at a stride of width + 2.
			for(int o = 1; o < k-1; o++)
				for(int p = 1; p < j-1; p++)
					n[o*j+p] = (byte)m.Data.GetValue(l++);
		}
		break;
		default:
			break;
		}
	}

	static void WriteArea(ImGearDIB dib, Array source, IImGearRectangle rect)
	{
		int j = rect.Width;
		int k = rect.Height;
		int l = 0;
		ImGearPixelArray m = new ImGearPixelArray(j*k, 1, 8);
		j += 2;
		k += 2;
		switch(bitDepth)
		{
		case 8:
		{
			byte[]	n = (byte[])source;
			for(int o = 1; o < k-1; o++)
				for(int p = 1; p < j-1; p++)
					m.Data.SetValue(n[o*j+p], l++);
		}
		break;
		default:
			break;
		}
		dib.UpdateAreaFrom(rect.Left, rect.Bottom, rect.Right, rect.Top, m);
	}

	/// <summary>
	/// Runs the raise/lower cycle along the row axis, then the column axis, then both diagonals;
	/// rdx steps whole rows (a stride of width + 2) and rdy steps columns.
	/// </summary>
	static void ThinPass(Array pixels, Array work, int width, int height)
	{
		ThinDirection(pixels, work, width, height, 1, 0);
		ThinDirection(pixels, work, width, height, 0, 1);
		ThinDirection(pixels, work, width, height, 1, 1);
		ThinDirection(pixels, work, width, height, 1, -1);
	}

	/// <summary>
	/// Raises along d and then -d, then lowers along -d and then d; each call rewrites the pixels,
	/// so each later call sees the earlier results.
	/// </summary>
	static void ThinDirection(Array pixels, Array work, int width, int height, int rdx, int rdy)
	{
		RaiseInDirection(pixels, work, width, height, rdx, rdy);
		RaiseInDirection(pixels, work, width, height, -rdx, -rdy);
		LowerInDirection(pixels, work, width, height, -rdx, -rdy);
		LowerInDirection(pixels, work, width, height, rdx, rdy);
	}

	static void RaiseInDirection(Array pixels, Array work, int width, int height, int rdx, int rdy)
	{
		int j, i;
		// i0 is the first interior pixel (row 1, column 1); i1 is the offset to the neighbour one
		// step against (rdx, rdy), and r below uses the neighbour one step along it.
		int i0 = width + 2 + 1;
		int i1 = -(rdx * (width + 2) + rdy); 
		int k, l, n, o, r;
		switch(bitDepth)
		{
		case 8:
		{
			byte[] source = (byte[])pixels;
			byte[] target = (byte[])work;
			int t, td, sd, ssd;
			int q1, p1;
			int m0, n0;
			
			n = i0;
			o = i0;
			k = n + i1;
			l = o + i1;
			r = o + (rdx * (width + 2) + rdy);
			p1 = n;
			q1 = k;
			n0 = o;
			for(j = 0; j < height; j++)
			{
				for(i = 0; i < width; i++)
				{		
					m0 = t = source[n];
					td = source[k];
					// In the first stage, a pixel at least two below its backward neighbour gains
					// one, so t = 10 with a neighbour of 12 gives 11; the zero border can never
					// trigger this, and the result never exceeds 254.
					if(td >= t + 2) ++m0;
					target[o] = (byte) m0;
					++o; ++n; ++k;
				}
				// Skips the two border cells at the end of this row and the start of the next.
				n += 2;o += 2;k += 2;
			}

			n = p1;
			o = n0;
			k = q1;
			for(j = 0; j < height; j++)
			{
				for(i = 0; i < width; i++)
				{		
					t = target[o];
					sd = target[r]; ssd = target[l];
					// The second stage works on the work buffer: a pixel rises by one only when
					// its forward neighbour is not lower and its backward neighbour is strictly
					// higher, which keeps t at or below 255.
					if(sd >= t && ssd > t) ++t;
					source[n] = (byte)t;
					++n; ++o; ++l; ++r;
				}
				n += 2; o += 2; r += 2; l += 2;
			}
		}
		break;
		default:
			break;
		}
	}

	static void LowerInDirection(Array pixels, Array work, int width, int height, int rdx, int rdy)
	{
		int j, i;
		int i0 = width + 2 + 1;
		int i1 = -(rdx * (width + 2) + rdy); 
		int k, l, n, o, r;
		switch(bitDepth)
		{
		case 8:
		{
			byte[] source = (byte[])pixels;
			byte[] target = (byte[])work;
			int t, td, sd, ssd;
			int q1, p1;
			int m0, n0;
			
			n = i0;
			o = i0;
			k = n + i1;
			l = o + i1;
			r = o + (rdx * (width + 2) + rdy);
			p1 = n;
			q1 = k;
			n0 = o;
			for(j = 0; j < height; j++)
			{
				for(i = 0; i < width; i++)
				{		
					m0 = t = source[n];
					td = source[k];
					// This mirrors the raise stage, so t = 10 with a backward neighbour of 8
					// becomes 9; here the zero border does count, so edge pixels of value 2 or
					// more can drop.
					if(td <= t - 2) --m0;
					target[o] = (byte) m0;
					++o; ++n; ++k;
				}
				n += 2;o += 2;k += 2;
			}

			n = p1;
			o = n0;
			k = q1;
			for(j = 0; j < height; j++)
			{
				for(i = 0; i < width; i++)
				{		
					t = target[o];
					sd = target[r]; ssd = target[l];
					// A pixel drops by one only when its forward neighbour is not higher and its
					// backward neighbour is strictly lower; since t > ssd >= 0, the byte cannot go
					// below zero.
					if(sd <= t && ssd < t) --t;
					source[n] = (byte)t;
					++n; ++o; ++l; ++r;
				}
				n += 2; o += 2; r += 2; l += 2;
			}
		}
		break;
		default:
			break;
		}
	}
	/// <summary>
	/// Returns true only for the grayscale colour space with one channel at 8 bits; ThinImage
	/// rejects anything else.
	/// </summary>
	public static bool IsGrayscale8Bit(ImGearDIB dib)
	{
		ImGearColorSpace cs = dib.ColorSpace;
		int ecc=dib.ChannelCount;
		int k = dib.BitDepth;
		if(cs.Value != ImGearColorSpaceIDs.Grayscale || ecc != 1 || k != 8)
			return false;
		 return true;
	}
	}
}
