using System;
using ImageGear.Core;

namespace App.Metadata
{
	/// <summary>
	/// Chooses the element type that holds a raster's samples (byte, short or int by bit depth, or
	/// run lengths for one-bit images) and builds, packs and unpacks run-length rows. A run row
	/// keeps its used length in element 0, the transition positions in ascending order, and three
	/// copies of the width at the end; pixels before the first transition are foreground (1).
	/// </summary>
	internal sealed class PixelStorage
	{
		public enum StorageType
		{
			RunLength = 0,
			OneBit = RunLength,
			BYTE,
			SHORT,
			INT
		}

		public enum Type
		{
			STANDARD
		}

		/// <summary>
		/// Elements a run row needs beyond its transitions: the length slot and the three width
		/// copies.
		/// </summary>
		public const int alj = 4;

		private PixelStorage()
		{
		}

		#region Storage types

		public static StorageType TypeForDepth(int bits)
		{
			switch (BitUtils.RoundUpToChunk(bits))
			{
				case 8:
					return StorageType.BYTE;
				case 16:
					return StorageType.SHORT;
				case 32:
					return StorageType.INT;
			}
			ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Channel depth exceeded max. supported value.", bits);
			return StorageType.INT;
		}

		public static StorageType a(int bits)
		{
			return TypeForDepth(bits);
		}

		/// <summary>
		/// Channel layouts no deeper than one bit are kept as run lengths; the others by their
		/// deepest channel.
		/// </summary>
		public static StorageType GetStorageType(int[] channelDepths)
		{
			int bits = BitUtils.GetMaxOf(channelDepths);
			if (bits <= 1)
				return StorageType.RunLength;
			return TypeForDepth(bits);
		}

		public static StorageType a(int[] channelDepths)
		{
			return GetStorageType(channelDepths);
		}

		/// <summary>
		/// The sample type for the values themselves, with no run-length case.
		/// </summary>
		public static StorageType asu(int[] valueDepths)
		{
			return TypeForDepth(BitUtils.GetMaxOf(valueDepths));
		}

		/// <summary>
		/// The sample type of an existing sample array.
		/// </summary>
		public static StorageType a(Array content)
		{
			if (content is byte[] || content is sbyte[])
				return StorageType.BYTE;
			if (content is short[] || content is ushort[])
				return StorageType.SHORT;
			if (content is int[] || content is uint[])
				return StorageType.INT;
			ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Unsupported channel value storage type specified.");
			return StorageType.INT;
		}

		/// <summary>
		/// A new zeroed sample array of pixelSize * length elements.
		/// </summary>
		public static ImGearArrayRef a(Type layout, StorageType storage, int pixelSize, int length)
		{
			return new ImGearArrayRef(CreateArray(storage, pixelSize * length));
		}

		/// <summary>
		/// A row buffer for width pixels of the given channels: a run buffer for one-bit layouts,
		/// else width * channel count samples.
		/// </summary>
		public static ImGearArrayRef CreateBuffer(int[] channelDepths, int width)
		{
			StorageType storage = GetStorageType(channelDepths);
			if (storage == StorageType.RunLength)
				return new ImGearArrayRef(b(width));
			return new ImGearArrayRef(CreateArray(storage, width * channelDepths.Length));
		}

		public static ImGearArrayRef GetBuffer(int[] channelDepths, int width)
		{
			return CreateBuffer(channelDepths, width);
		}

		private static Array CreateArray(StorageType storage, int length)
		{
			switch (storage)
			{
				case StorageType.BYTE:
					return new byte[length];
				case StorageType.SHORT:
					return new short[length];
				case StorageType.INT:
					return new int[length];
			}
			ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Unsupported channel value storage type specified.", (int)storage);
			return null;
		}

		#endregion

		#region Run rows

		/// <summary>
		/// A scratch run buffer with room for count transitions.
		/// </summary>
		public static int[] b(int count)
		{
			return new int[alj + count];
		}

		public static int[] CreateRowBuffer(int width)
		{
			return b(width);
		}

		public static int[] AllocateRow(int width)
		{
			return b(width);
		}

		public static int[] CreateRunBuffer(int count)
		{
			return b(count);
		}

		/// <summary>
		/// A row that has never been written has no run array.
		/// </summary>
		public static bool b(int[] runs)
		{
			return runs == null;
		}

		public static bool IsEmptyRow(int[] runs)
		{
			return b(runs);
		}

		public static bool IsUninitialized(int[] runs)
		{
			return b(runs);
		}

		/// <summary>
		/// An all-foreground row of the given width: no transitions, only the width copies.
		/// </summary>
		public static int[] asw(int width)
		{
			return new int[] { alj, width, width, width };
		}

		public static int[] CreateEmptyRow(int width)
		{
			return asw(width);
		}

		public static int[] CreateBlankRow(int width)
		{
			return asw(width);
		}

		/// <summary>
		/// A copy of the used part of a run buffer, sized by its element 0.
		/// </summary>
		public static int[] asv(int[] buffer)
		{
			int[] row = new int[buffer[0]];
			Array.Copy(buffer, 0, row, 0, row.Length);
			return row;
		}

		public static int[] CompactRow(int[] buffer)
		{
			return asv(buffer);
		}

		public static int[] PackRow(int[] buffer)
		{
			return asv(buffer);
		}

		public static int[] CloneRow(int[] buffer)
		{
			return asv(buffer);
		}

		/// <summary>
		/// Copies the runs of count pixels from start into target, with positions counted from
		/// start. A row with no runs is copied as all foreground.
		/// </summary>
		public static void CopyRange(int[] runs, int start, int count, int[] target)
		{
			int index = 1, outIndex = 1;
			if (runs != null)
			{
				int end = start + count;
				while (runs[index] <= start && index < runs[0] - 3)
					index++;
				// An even index means the pixel at start lies in a background run, so the copy
				// opens with a transition at 0.
				if ((index & 1) == 0)
					target[outIndex++] = 0;
				while (index < runs[0] - 3 && runs[index] < end)
					target[outIndex++] = runs[index++] - start;
			}
			target[outIndex++] = count;
			target[outIndex++] = count;
			target[outIndex++] = count;
			target[0] = outIndex;
		}

		/// <summary>
		/// Builds a run row from width packed bits (most significant bit first) at byte offset.
		/// </summary>
		public static void a(byte[] bits, int offset, int[] runs, int width)
		{
			int index = 1;
			int color = RunLengthDib.ForegroundValue;
			for (int x = 0; x < width; x++)
			{
				int bit = (bits[offset + (x >> 3)] >> (7 - (x & 7))) & 1;
				if (bit != color)
				{
					runs[index++] = x;
					color = bit;
				}
			}
			runs[index++] = width;
			runs[index++] = width;
			runs[index++] = width;
			runs[0] = index;
		}

		/// <summary>
		/// Writes a run row as packed bits (most significant bit first) from byte offset. A
		/// negative count takes the row's own width.
		/// </summary>
		public static void a(int[] runs, byte[] bits, int offset, int count)
		{
			if (count < 0)
				count = runs[runs[0] - 1];
			Array.Clear(bits, offset, (count + 7) >> 3);
			int x = 0, index = 1;
			while (x < count)
			{
				int end = Math.Min(runs[index], count);
				// Odd run indices hold foreground pixels, which are the set bits.
				if ((index & 1) != 0)
				{
					for (; x < end; x++)
						bits[offset + (x >> 3)] |= (byte)(0x80 >> (x & 7));
				}
				x = end;
				index++;
			}
		}

		public static void UnpackRow(int[] runs, byte[] bits, int offset, int count)
		{
			a(runs, bits, offset, count);
		}

		/// <summary>
		/// Writes a run row as one grey byte per pixel from offset: 255 for foreground, 0 for
		/// background. A negative count takes the row's own width.
		/// </summary>
		public static void b(int[] runs, byte[] buffer, int offset, int count)
		{
			if (count < 0)
				count = runs[runs[0] - 1];
			int x = 0, index = 1;
			while (x < count)
			{
				int end = Math.Min(runs[index], count);
				byte value = (byte)((index & 1) != 0 ? 255 : 0);
				for (; x < end; x++)
					buffer[offset + x] = value;
				index++;
			}
		}

		#endregion
	}
}
