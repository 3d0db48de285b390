/*
 * Precomputed tables and small array helpers for pixel channel bit widths. The static constructor
 * fills every table once, based on a 32-bit word: chunk sizes 8, 16 and 32, plus a low-bit mask, a
 * signed maximum and a signed minimum for each width from 0 to 32. The lookup methods just index
 * these tables, so a width outside 0 to 32 throws IndexOutOfRangeException.
 */
namespace App.Metadata
{
	using System;
	using ImageGear.Core;

	internal sealed class BitUtils
	{
		/// <summary>
		/// Storage sizes in ascending order; RoundUpToChunk relies on this order to return the
		/// smallest size that fits.
		/// </summary>
		private static readonly int[] chunkSizes;
		private static readonly uint[] masks;
		private static readonly int[] maxValues;
		private static readonly int[] minValues;
		public static readonly int WordBits;
		/// <summary>
		/// Compares against GetMaxOf, whose result is never below 0, so an array of all -1 gives
		/// false and an empty array gives true.
		/// </summary>
		public static bool AllEqualToMax(int[] values)
		{
			return AllEqualTo(values, GetMaxOf(values));
		}

		public static bool AllEqualTo(int[] values, int expected)
		{
			foreach (int value in values)
			{
				if (value != expected)
				{
					return false;
				}
			}
			return true;
		}

		/// <summary>
		/// Negative entries are ignored because the maximum starts at 0, and an empty array gives
		/// 8. Example: {5, 12} has maximum 12, which rounds up to 16.
		/// </summary>
		public static int GetChunkSizeFor(int[] values)
		{
			int max = 0;
			foreach (int value in values)
			{
				max = Math.Max(max, value);
			}
			return RoundUpToChunk(max);
		}

		/// <summary>
		/// Example: 12 bits fits the 16 chunk, while 33 fits none and gives 0.
		/// </summary>
		public static int RoundUpToChunk(int bits)
		{
			foreach (int chunkSize in chunkSizes)
			{
				if (bits <= chunkSize)
				{
					return chunkSize;
				}
			}
			return 0;
		}

		public static int GetStorageBits(PixelStorage.StorageType storageType)
		{
			switch (storageType)
			{
				case PixelStorage.StorageType.BYTE:
					return 8;
				case PixelStorage.StorageType.SHORT:
					return 16;
				case PixelStorage.StorageType.INT:
					return 32;
				default:
					return 0;
			}
		}

		public static uint GetMask(int bits)
		{
			return masks[bits];
		}

		public static uint GetZeroMask(int bits)
		{
			return (uint)(0);
		}

		public static int GetMinValue(int bits)
		{
			return minValues[bits];
		}

		public static int GetMaxValue(int bits)
		{
			return maxValues[bits];
		}

		public static uint GetMaskValue(int bits)
		{
			return masks[bits];
		}

		public static int GetMaxOf(int[] values)
		{
			int max = 0;
			foreach (int value in values)
			{
				if (max < value)
				{
					max = value;
				}
			}
			return max;
		}

		/// <summary>
		/// Stops after count entries. A count larger than the array, or a negative one, scans the
		/// whole array. The result is at least 0.
		/// </summary>
		public static int GetRunningMax(int[] values, int count)
		{
			int max = 0;
			foreach (int value in values)
			{
				if (count-- == 0)
				{
					return max;
				}
				if (max < value)
				{
					max = value;
				}
			}
			return max;
		}

		/// <summary>
		/// Reads values[start] through values[start + count - 1] and does no bounds checking of its
		/// own. The result is at least 0.
		/// </summary>
		public static int MaxInRange(int[] values, int start, int count)
		{
			int max = 0;
			while (count-- != 0)
			{
				if (max < values[start])
				{
					max = values[start];
				}
				start++;
			}
			return max;
		}

		/// <summary>
		/// Only the low byte of the ID is tested: a low byte of 3 gives 8 bits, and any other value
		/// gives WordBits (32).
		/// </summary>
		public static int GetColorSpaceBits(ImGearColorSpaceIDs colorSpace)
		{
			if (3 != ((int)colorSpace & 255))
			{
				return WordBits;
			}
			return 8;
		}

		public static int SumOf(int[] values)
		{
			int sum = 0;
			foreach (int value in values)
			{
				sum += value;
			}
			return sum;
		}

		/// <summary>
		/// The class has only static members, and this private constructor prevents instances.
		/// </summary>
		private BitUtils()
		{
		}

		static BitUtils()
		{
			WordBits = 32;
			int wordBytes = WordBits / 8;
			int sizeCount = 0;
			int bytes;
			// Counts the power-of-two byte sizes up to the word size (1, 2 and 4), so there are 3
			// entries.
			for (bytes = 1; bytes <= wordBytes; bytes *= 2)
			{
				sizeCount++;
			}
			chunkSizes = new int[sizeCount];
			int index = 0;
			int factor = 1;
			while (index < sizeCount)
			{
				chunkSizes[index] = 8 * factor;
				index++;
				factor *= 2;
			}
			masks = new uint[WordBits + 1];
			for (int bits = 0; bits < masks.Length; bits++)
			{
				// The long shift avoids overflow at 32 bits, so masks[32] is 0xFFFFFFFF and
				// masks[8] is 0xFF.
				masks[bits] = (uint)((1L << bits) - 1L);
			}
			maxValues = new int[WordBits + 1];
			for (int bits = 0; bits < maxValues.Length; bits++)
			{
				// Shift binds more loosely than minus, so this is (1 << (bits - 1)) - 1. Example:
				// maxValues[8] is 127 and minValues[8] is -128.
				maxValues[bits] = (1 << bits - 1) - 1;
			}
			minValues = new int[WordBits + 1];
			for (int bits = 0; bits < minValues.Length; bits++)
			{
				minValues[bits] = -(1 << bits - 1);
			}
		}
	}
}
