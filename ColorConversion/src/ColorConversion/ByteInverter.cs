/*
 * Converts 8-bit pixel data between layouts. The invert routines turn four-channel pixels into
 * three-byte results by subtracting each of the first three channels and the fourth channel from
 * 255, and clamp negative results to 0. The CMYK routines invert three-byte RGB values and move
 * the smallest inverted channel into a fourth black byte. The row variants read a strided side and
 * a dense three-byte side, so the dense layout written by the invert routines matches the layout
 * the CMYK routines read.
 */
using App.Metadata;

namespace ColorConversion
{
	internal class ByteInverter
	{
		public static void InvertRowsWithAlpha(byte[] source, int offset, byte[] destination, int step, int count)
		{
			// last is the start index of the final pixel; a count of zero or less puts last below
			// offset, so nothing is written.
			int last = offset + (count - 1) * step;
			int outIndex = 0;
			while (offset <= last)
			{
				int alpha = source[offset + 3];
				// The work is done in int so a negative result can be clamped: a channel of 200
				// with alpha 100 gives 255 - 200 - 100 = -45, which becomes 0.
				int value = 255 - source[offset] - alpha;
				destination[outIndex++] = ((value < 0) ? ((byte)0) : ((byte)value));
				value = 255 - source[offset + 1] - alpha;
				destination[outIndex++] = ((value < 0) ? ((byte)0) : ((byte)value));
				value = 255 - source[offset + 2] - alpha;
				destination[outIndex++] = ((value < 0) ? ((byte)0) : ((byte)value));
				offset += step;
			}
		}

		public static void InvertPixelWithAlpha(byte[] source, int offset, byte[] destination)
		{
			int alpha = source[offset + 3];
			int value = 255 - source[offset] - alpha;
			destination[0] = ((value < 0) ? ((byte)0) : ((byte)value));
			value = 255 - source[offset + 1] - alpha;
			destination[1] = ((value < 0) ? ((byte)0) : ((byte)value));
			value = 255 - source[offset + 2] - alpha;
			destination[2] = ((value < 0) ? ((byte)0) : ((byte)value));
		}

		public static void ConvertRowsToCmyk(byte[] source, byte[] destination, int offset, int step, int count)
		{
			int last = offset + (count - 1) * step;
			int inIndex = 0;
			while (offset <= last)
			{
				byte cyan = (byte)(255 - source[inIndex++]);
				byte magenta = (byte)(255 - source[inIndex++]);
				byte yellow = (byte)(255 - source[inIndex++]);
				// black is the smallest of the three inverted values. For RGB (10, 100, 200) the
				// inverted values are (245, 155, 55), black is 55, and the output is (190, 100, 0,
				// 55).
				byte black = ((cyan > magenta) ? ((magenta <= yellow) ? magenta : yellow) : ((cyan <= yellow) ? cyan : yellow));
				destination[offset] = (byte)(cyan - black);
				destination[offset + 1] = (byte)(magenta - black);
				destination[offset + 2] = (byte)(yellow - black);
				destination[offset + 3] = black;
				offset += step;
			}
		}

		public static void ConvertPixelToCmyk(byte[] source, byte[] destination, int offset)
		{
			byte cyan = (byte)(255 - source[0]);
			byte magenta = (byte)(255 - source[1]);
			byte yellow = (byte)(255 - source[2]);
			byte black = ((cyan > magenta) ? ((magenta <= yellow) ? magenta : yellow) : ((cyan <= yellow) ? cyan : yellow));
			destination[offset] = (byte)(cyan - black);
			destination[offset + 1] = (byte)(magenta - black);
			destination[offset + 2] = (byte)(yellow - black);
			destination[offset + 3] = black;
		}
	}
}
