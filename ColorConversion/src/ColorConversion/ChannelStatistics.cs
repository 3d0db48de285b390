/*
 * Extends a clipped source region with per-channel value limits for an image. The constructor
 * clamps the requested channel span to the image's channels and flags grayscale deeper than 16
 * bits. It then fills minimum and maximum arrays from each channel's bit depth, using the signed
 * or unsigned range. The long arrays hold the same limits computed with a 64-bit shift, so they
 * stay correct at depths of 32 bits and above, where the int shift wraps.
 */
using ImageGear.Core;
using App.Metadata;

namespace ColorConversion
{
	internal class ChannelStatistics : SourceRegion
	{
		public int SourceWidth;

		public int SourceHeight;

		public int ChannelCount;

		public int FirstChannel;

		public int LastChannel;

		public int[] MaxValues;

		public int[] MinValues;

		public long[] MaxValuesLong;

		public long[] MinValuesLong;

		public bool IsSigned;

		protected bool IsHighDepthGray;

		public ChannelStatistics(ImGearDIB srcIGdib, int channel, int count, IImGearRectangle rect)
			: base(srcIGdib, rect)
		{
			// IsSigned comes from the image only when it is an ArrayDIB; otherwise it is false.
			IsSigned = (((object)srcIGdib is ArrayDIB) ? srcIGdib.Signed : false);
			SourceWidth = srcIGdib.Width;
			SourceHeight = srcIGdib.Height;
			// A negative channel selects the first channel, and a channel past the end selects the
			// last one.
			if (channel < 0)
			{
				FirstChannel = 0;
			}
			else if (channel >= srcIGdib.ChannelCount)
			{
				FirstChannel = srcIGdib.ChannelCount - 1;
			}
			else
			{
				FirstChannel = channel;
			}
			// A negative count runs to the last channel, while a count of 0 makes LastChannel one
			// below FirstChannel. With 4 channels, channel 1 and count 5 give 5, which is clamped
			// to 3.
			LastChannel = ((count < 0) ? (srcIGdib.ChannelCount - 1) : (FirstChannel + count - 1));
			if (LastChannel >= srcIGdib.ChannelCount)
			{
				LastChannel = srcIGdib.ChannelCount - 1;
			}
			ChannelCount = srcIGdib.ChannelCount;
			if ((srcIGdib.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask) == ImGearColorSpaceIDs.Grayscale && srcIGdib.BitDepth > 16)
			{
				IsHighDepthGray = true;
			}
			else
			{
				IsHighDepthGray = false;
			}
			MaxValues = new int[srcIGdib.ChannelCount];
			MinValues = new int[srcIGdib.ChannelCount];
			MaxValuesLong = new long[srcIGdib.ChannelCount];
			MinValuesLong = new long[srcIGdib.ChannelCount];
			for (int index = 0; index < srcIGdib.ChannelCount; index++)
			{
				if (srcIGdib.Signed)
				{
					// Signed 8-bit gives a max of (256 - 1) / 2 = 127 and a min of -128; unsigned
					// 8-bit gives 255 and 0.
					MaxValues[index] = ((1 << srcIGdib.ChannelDepths[index]) - 1) / 2;
					MinValues[index] = -MaxValues[index] - 1;
					MaxValuesLong[index] = ((1L << srcIGdib.ChannelDepths[index]) - 1) / 2;
					MinValuesLong[index] = -MaxValuesLong[index] - 1;
				}
				else
				{
					MaxValues[index] = (1 << srcIGdib.ChannelDepths[index]) - 1;
					MinValues[index] = 0;
					MaxValuesLong[index] = (1L << srcIGdib.ChannelDepths[index]) - 1;
					MinValuesLong[index] = 0L;
				}
			}
		}
	}
}
