/*
 * Converts 16-bit pixel data between layouts. The invert routines subtract each of the first three
 * channels and the fourth channel from 65535 and clamp negative results to 0, producing three
 * values per pixel. The CMYK routines invert three-value RGB and move the smallest inverted
 * channel into a fourth black value. The row variants pair a strided side with a dense three-value
 * side, and the dense layouts of the two kinds of routine match.
 */
using App.Metadata;

namespace ColorConversion
{
	internal class UShortInverter
	{
		public static void InvertUShortRowsWithAlpha(ushort[] source, int offset, ushort[] destination, int step, int count)
		{
			// A count of zero or less puts last below offset, so the loop does not run.
			int last = offset + (count - 1) * step;
			int outIndex = 0;
			while (offset <= last)
			{
				int alpha = source[offset + 3];
				// The int arithmetic keeps negatives visible before the cast: a channel of 40000
				// with alpha 30000 gives -4535, which is clamped to 0.
				int value = 65535 - source[offset] - alpha;
				destination[outIndex++] = ((value < 0) ? ((ushort)0) : ((ushort)value));
				value = 65535 - source[offset + 1] - alpha;
				destination[outIndex++] = ((value < 0) ? ((ushort)0) : ((ushort)value));
				value = 65535 - source[offset + 2] - alpha;
				destination[outIndex++] = ((value < 0) ? ((ushort)0) : ((ushort)value));
				offset += step;
			}
		}

		public static void InvertUShortPixelWithAlpha(ushort[] source, int offset, ushort[] destination)
		{
			int alpha = source[offset + 3];
			int value = 65535 - source[offset] - alpha;
			destination[0] = ((value < 0) ? ((ushort)0) : ((ushort)value));
			value = 65535 - source[offset + 1] - alpha;
			destination[1] = ((value < 0) ? ((ushort)0) : ((ushort)value));
			value = 65535 - source[offset + 2] - alpha;
			destination[2] = ((value < 0) ? ((ushort)0) : ((ushort)value));
		}

		public static void ConvertUShortRowsToCmyk(ushort[] source, ushort[] destination, int offset, int step, int count)
		{
			int last = offset + (count - 1) * step;
			int inIndex = 0;
			while (offset <= last)
			{
				// Each source value is at most 65535, so each inverted value fits in a ushort.
				ushort cyan = (ushort)(65535 - source[inIndex++]);
				ushort magenta = (ushort)(65535 - source[inIndex++]);
				ushort yellow = (ushort)(65535 - source[inIndex++]);
				// black is the minimum of the three inverted values. For RGB (1000, 30000, 65535)
				// the inverted values are (64535, 35535, 0), black is 0, and the output is those
				// three values followed by 0.
				ushort black = ((cyan > magenta) ? ((magenta <= yellow) ? magenta : yellow) : ((cyan <= yellow) ? cyan : yellow));
				destination[offset] = (ushort)(cyan - black);
				destination[offset + 1] = (ushort)(magenta - black);
				destination[offset + 2] = (ushort)(yellow - black);
				destination[offset + 3] = black;
				offset += step;
			}
		}

		public static void ConvertUShortPixelToCmyk(ushort[] source, ushort[] destination, int offset)
		{
			ushort cyan = (ushort)(65535 - source[0]);
			ushort magenta = (ushort)(65535 - source[1]);
			ushort yellow = (ushort)(65535 - source[2]);
			ushort black = ((cyan > magenta) ? ((magenta <= yellow) ? magenta : yellow) : ((cyan <= yellow) ? cyan : yellow));
			destination[offset] = (ushort)(cyan - black);
			destination[offset + 1] = (ushort)(magenta - black);
			destination[offset + 2] = (ushort)(yellow - black);
			destination[offset + 3] = black;
		}
	}
}
