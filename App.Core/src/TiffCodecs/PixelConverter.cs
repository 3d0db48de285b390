using System;
using App.Metadata;

namespace TiffCodecs
{
	/// <summary>
	/// Row conversions of the codecs that the core's PixelStorage does not hold: unpacking 2- and
	/// 4-bit samples to one byte each, packing bytes to 4-bit samples, swapping the red and blue
	/// bytes of 24-bit pixels, and clearing a run row.
	/// </summary>
	internal static class PixelConverter
	{
		/// <summary>
		/// Unpacks count 2-bit samples (first sample in the high bits) to one byte each.
		/// </summary>
		public static void f(byte[] source, int sourceOffset, byte[] target, int targetOffset, int count)
		{
			for (int i = 0; i < count; i++)
			{
				target[targetOffset + i] = (byte)((source[sourceOffset + (i >> 2)] >> (6 - 2 * (i & 3))) & 3);
			}
		}

		/// <summary>
		/// Unpacks count 4-bit samples (first sample in the high nibble) to one byte each.
		/// </summary>
		public static void g(byte[] source, int sourceOffset, byte[] target, int targetOffset, int count)
		{
			for (int i = 0; i < count; i++)
			{
				byte packed = source[sourceOffset + (i >> 1)];
				target[targetOffset + i] = (byte)(((i & 1) == 0) ? (packed >> 4) : (packed & 0x0F));
			}
		}

		/// <summary>
		/// Packs count samples of one byte each to 4 bits (first sample in the high nibble); the
		/// rest of the target, up to targetSize bytes, is cleared.
		/// </summary>
		public static void h(byte[] source, int sourceOffset, byte[] target, int targetSize, int count)
		{
			Array.Clear(target, 0, targetSize);
			for (int i = 0; i < count; i++)
			{
				int value = source[sourceOffset + i] & 0x0F;
				target[i >> 1] |= (byte)(((i & 1) == 0) ? (value << 4) : value);
			}
		}

		/// <summary>
		/// Packs count samples of one byte each to 4 bits into target at targetOffset, the first
		/// sample in the low nibble when packedIn0, else in the high nibble; targetSize bytes from
		/// targetOffset are cleared first.
		/// </summary>
		public static void a(byte[] source, int sourceOffset, byte[] target, int targetOffset, int targetSize, int count, bool packedIn0)
		{
			Array.Clear(target, targetOffset, System.Math.Min(targetSize, target.Length - targetOffset));
			for (int i = 0; i < count; i++)
			{
				int value = source[sourceOffset + i] & 0x0F;
				bool high = ((i & 1) == 0) != packedIn0;
				target[targetOffset + (i >> 1)] |= (byte)(high ? (value << 4) : value);
			}
		}

		/// <summary>
		/// Packs count samples of one byte each (0 or not) to one bit each, first sample in the
		/// high bit; targetSize bytes of the target are cleared first.
		/// </summary>
		public static void PackBits(byte[] source, int sourceOffset, byte[] target, int targetSize, int count)
		{
			Array.Clear(target, 0, targetSize);
			for (int i = 0; i < count && sourceOffset + i < source.Length; i++)
			{
				if (source[sourceOffset + i] != 0)
				{
					target[i >> 3] |= (byte)(0x80 >> (i & 7));
				}
			}
		}

		/// <summary>
		/// Swaps the first and third byte of count 3-byte pixels, turning RGB into BGR and back.
		/// </summary>
		public static void b(byte[] pixels, int offset, int count)
		{
			for (int i = 0; i < count; i++)
			{
				int at = offset + 3 * i;
				byte first = pixels[at];
				pixels[at] = pixels[at + 2];
				pixels[at + 2] = first;
			}
		}

		/// <summary>
		/// Makes the run row a blank row of the given width.
		/// </summary>
		public static void b(int[] runs, int width)
		{
			int[] blank = PixelStorage.CreateBlankRow(width);
			Array.Copy(blank, runs, blank.Length);
		}
			/// <summary>
		/// Turns count 4-byte pixels stored blue, green, red, unused into 3-byte red, green, blue
		/// pixels.
		/// </summary>
		public static void b(byte[] source, byte[] target, int targetOffset, int count)
		{
			for (int i = 0; i < count; i++)
			{
				target[targetOffset + 3 * i] = source[4 * i + 2];
				target[targetOffset + 3 * i + 1] = source[4 * i + 1];
				target[targetOffset + 3 * i + 2] = source[4 * i];
			}
		}

		/// <summary>
		/// Splits count 16-bit pixels into their red, green and blue fields, each shifted down to
		/// its lowest bit, one byte a channel.
		/// </summary>
		public static void a(short[] source, byte[] target, int targetOffset, int count, int redMask, int greenMask, int blueMask)
		{
			for (int i = 0; i < count; i++)
			{
				int pixel = source[i] & 0xFFFF;
				target[targetOffset + 3 * i] = Field(pixel, redMask);
				target[targetOffset + 3 * i + 1] = Field(pixel, greenMask);
				target[targetOffset + 3 * i + 2] = Field(pixel, blueMask);
			}
		}

		/// <summary>
		/// Splits count 32-bit pixels into their red, green, blue and, where its mask is set,
		/// alpha fields, each shifted down to its lowest bit, one byte a channel.
		/// </summary>
		public static void a(int[] source, byte[] target, int targetOffset, int count, int redMask, int greenMask, int blueMask, int alphaMask)
		{
			int channels = (alphaMask != 0) ? 4 : 3;
			for (int i = 0; i < count; i++)
			{
				int pixel = source[i];
				target[targetOffset + channels * i] = Field(pixel, redMask);
				target[targetOffset + channels * i + 1] = Field(pixel, greenMask);
				target[targetOffset + channels * i + 2] = Field(pixel, blueMask);
				if (alphaMask != 0)
				{
					target[targetOffset + channels * i + 3] = Field(pixel, alphaMask);
				}
			}
		}

		private static byte Field(int pixel, int mask)
		{
			if (mask == 0)
			{
				return 0;
			}
			uint value = (uint)(pixel & mask);
			uint low = (uint)mask;
			while ((low & 1) == 0)
			{
				low >>= 1;
				value >>= 1;
			}
			return (byte)value;
		}
	}
}
