/*
 * Filters a region of an image in place, row by row, by adding quarters of source pixels into a
 * rolling set of accumulator scanlines. For each loaded row, every accumulator pixel gains a
 * quarter of the source pixel at the same position and a quarter of the pixel displacement
 * positions further along that row. The constructor sizes the accumulator from the displacement
 * and creates a one-row source buffer. Apply first primes the accumulator, then for each region
 * row it adds the row half the accumulator count ahead, writes accumulator row 0 to the image,
 * clears it and rotates.
 */
using App.Metadata;
using System;

using ImageGear.Core;
using BagOperations;

namespace App.Imaging
{
	class RowKernelFilter : ColorConversion.SourceRegion
	{
	ImGearDIB dib;
	int displacement;
	ScanlineBuffer accumulator;
	ScanlineBuffer sourceRow;

	public RowKernelFilter(ImGearDIB dib, int displacement, IImGearRectangle rect) : base(dib, rect)
	{
		this.dib = dib;
		this.displacement = displacement;
		// The cast requires the image to be an ArrayDIB; the element type of its pixel array sets
		// the array type of both buffers, which AddQuarter casts back according to bit depth and
		// signedness.
		Type elementType = ((ArrayDIB)dib).Pixels.GetType().GetElementType();
		accumulator = new ScanlineBuffer();
		accumulator.Initialize(base.Width, this.displacement + 1, 0, elementType, dib.ChannelCount);
		accumulator.ClearAllRows();
		sourceRow = new ScanlineBuffer();
		sourceRow.Initialize(base.Width, 1, accumulator.rows.Length / 2, elementType, dib.ChannelCount);
	}

	/// <summary>
	/// Adds a quarter of each source element to the target: for non-negative values, (t*8192 +
	/// s*2048) &gt;&gt; 13 equals t + floor(s/4), so t = 10 and s = 7 gives 11. pixelCount counts
	/// pixels, so pixelCount * ChannelCount elements are processed; bit depths other than 8, 16 and
	/// 32 leave the target unchanged.
	/// </summary>
	void AddQuarter(Array target, int targetIndex, Array source, int sourceIndex, int pixelCount)
	{
		int end = targetIndex + pixelCount * dib.ChannelCount;
		switch(dib.BitsPerChannel)
		{
		case 8:
		{
			if(dib.Signed)
			{
				sbyte[] signedTarget = (sbyte[])target;
				sbyte[] signedSource = (sbyte[])source;
				while(targetIndex < end)
				{
					signedTarget[targetIndex] = (sbyte)(signedTarget[targetIndex] * 8192 + signedSource[sourceIndex] * 2048 >> 13);
					targetIndex++;
					sourceIndex++;
				}
				return;
			}
			byte[] unsignedTarget = (byte[])target;
			byte[] unsignedSource = (byte[])source;
			while(targetIndex < end)
			{
				// The sum is computed in int and cast back to byte without clamping, so a sum
				// above 255 keeps only its low byte.
				unsignedTarget[targetIndex] = (byte)(unsignedTarget[targetIndex] * 8192 + unsignedSource[sourceIndex] * 2048 >> 13);
				targetIndex++;
				sourceIndex++;
			}
			return;
		}
		case 16:
		{
			if(dib.Signed)
			{
				short[] signedTarget = (short[])target;
				short[] signedSource = (short[])source;
				while(targetIndex < end)
				{
					signedTarget[targetIndex] = (short)(signedTarget[targetIndex] * 8192 + signedSource[sourceIndex] * 2048 >> 13);
					targetIndex++;
					sourceIndex++;
				}
				return;
			}
			ushort[] unsignedTarget = (ushort[])target;
			ushort[] unsignedSource = (ushort[])source;
			while(targetIndex < end)
			{
				unsignedTarget[targetIndex] = (ushort)(unsignedTarget[targetIndex] * 8192 + unsignedSource[sourceIndex] * 2048 >> 13);
				targetIndex++;
				sourceIndex++;
			}
			return;
		}
		case 32:
		{
			if(dib.Signed)
			{
				int[] signedTarget = (int[])target;
				int[] signedSource = (int[])source;
				while(targetIndex < end)
				{
					// The 32-bit cases widen to 64 bits, so the multiply by 8192 cannot overflow
					// before the shift.
					signedTarget[targetIndex] = (int)(signedTarget[targetIndex] * 8192L + signedSource[sourceIndex] * 2048L >> 13);
					targetIndex++;
					sourceIndex++;
				}
				return;
			}
			uint[] unsignedTarget = (uint[])target;
			uint[] unsignedSource = (uint[])source;
			while(targetIndex < end)
			{
				unsignedTarget[targetIndex] = (uint)((long)(unsignedTarget[targetIndex] * 8192UL + unsignedSource[sourceIndex] * 2048UL) >> 13);
				targetIndex++;
				sourceIndex++;
			}
			return;
		}
		}
	}

	void Apply()
	{
		// A displacement below 1 leaves the image unchanged.
		if(displacement < 1)
			return;
		int row, sourceIndex;
		ImGearPixelArray output = dib.GetRowCopy(base.Left, 0, base.Width);
		int rowCount = accumulator.rows.Length;
		int channels = dib.ChannelCount;
		sourceRow.LoadRow(dib, base.Left, 0);
		int half = accumulator.rows.Length / 2;
		row = 0;
		sourceIndex = half;
		// Primes every accumulator row except the last, loading image rows from index half onward
		// and wrapping to row 0 once the index reaches the row count.
		while(row < rowCount - 1)
		{
			if(sourceIndex >= rowCount)
				sourceIndex = 0;
			sourceRow.LoadRow(dib, base.Left, sourceIndex);
			AddQuarter(accumulator.rows[row], 0, sourceRow.rows[0], 0, base.Width);
			// The second quarter comes from displacement pixels further along the same row, so
			// each accumulator element gains s[x]/4 + s[x+displacement]/4.
			AddQuarter(accumulator.rows[row], 0, sourceRow.rows[0], displacement * channels, base.Width);
			row++;
			sourceIndex++;
		}
		for(row = base.Top; row <= Bottom; row++)
		{
			// Past the point where row + half would leave the region, no new row is loaded and the
			// last loaded row is reused.
			if(row + half <= Bottom)
				sourceRow.LoadRow(dib, base.Left, row + half);
			AddQuarter(accumulator.rows[0], 0, sourceRow.rows[0], 0, base.Width);
			AddQuarter(accumulator.rows[0], 0, sourceRow.rows[0], displacement * channels, base.Width);
			AddQuarter(accumulator.rows[rowCount - 1], 0, sourceRow.rows[0], 0, base.Width);
			AddQuarter(accumulator.rows[rowCount - 1], 0, sourceRow.rows[0], displacement * channels, base.Width);
			// Row 0 has received its final contributions; it is copied out and written to the
			// image, then cleared before RotateRows shifts the accumulator rows.
			Array.Copy(accumulator.rows[0], 0, output.Data, 0, base.Width * dib.ChannelCount);
			dib.UpdateRowFrom(base.Left, row, output);
			accumulator.ClearRow(0);
			accumulator.RotateRows();
		}
	}

	public static ImGearDIB ApplyRowFilter(ImGearDIB dib, int displacement, IImGearRectangle rect)
	{
		RowKernelFilter filter = new RowKernelFilter(dib, displacement, rect);
		filter.Apply();
		return dib;
	}
	}
}
