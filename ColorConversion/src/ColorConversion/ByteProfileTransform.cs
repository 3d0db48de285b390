/*
 * Runs an ICC profile transform over byte rasters whose pixels may hold more bytes than the
 * profiles' color channels. PrepareBuffers chooses, for each side, either the raster itself or a
 * packed scratch buffer. CopyChannels packs the source colors, the profile transform converts
 * packed to packed, and CopyChannels unpacks the result. The scratch buffers live in fields and
 * are reused across calls.
 */
using ImageGear.Core;

namespace ColorConversion
{
	internal sealed class ByteProfileTransform : ProfileTransform
	{
		/// <summary>
		/// The buffer grows on demand and is never shrunk.
		/// </summary>
		private byte[] sourceBuffer;

		private byte[] destinationBuffer;

		private ImGearArrayRef sourceColors;

		private ImGearArrayRef destinationColors;

		public ByteProfileTransform(ImGearColorProfile sourceProfile, ImGearColorProfile destinationProfile, ImGearRenderingIntents renderingIntent) : base(sourceProfile, destinationProfile, renderingIntent)
		{
		}

		public override void Transform(ImGearArrayRef sourceRaster, int sourcePixelSize, ImGearArrayRef destinationRaster, int destinationPixelSize, int pixelCount)
		{
			this.PrepareBuffers(sourceRaster, sourcePixelSize, destinationRaster, destinationPixelSize, pixelCount);
			CopyChannels(sourceRaster, sourcePixelSize, sourceColors, SourceChannelCount, SourceChannelCount, pixelCount);
			ColorTransform.TransformBuffers((byte[]) sourceColors.Content, sourceColors.Offset, SourceChannelCount, (byte[]) destinationColors.Content, destinationColors.Offset, DestinationChannelCount, pixelCount);
			CopyChannels(destinationColors, DestinationChannelCount, destinationRaster, destinationPixelSize, DestinationChannelCount, pixelCount);
		}

		private void PrepareBuffers(ImGearArrayRef sourceRaster, int sourcePixelSize, ImGearArrayRef destinationRaster, int destinationPixelSize, int pixelCount)
		{
			SelectBuffer(sourceRaster, sourcePixelSize, ref sourceColors, ref sourceBuffer, SourceChannelCount, pixelCount);
			SelectBuffer(destinationRaster, destinationPixelSize, ref destinationColors, ref this.destinationBuffer, DestinationChannelCount, pixelCount);
		}

		private static void SelectBuffer(ImGearArrayRef raster, int pixelSize, ref ImGearArrayRef colors, ref byte[] buffer, int channelCount, int pixelCount)
		{
			// When a pixel holds exactly the color channels, the raster is already packed and is
			// used in place. CopyChannels then finds the same array on both sides and copies
			// nothing.
			if (pixelSize == channelCount)
			{
				colors = raster;
				return;
			}
			int size = pixelCount * channelCount;
			// 100 pixels of 3 channels need 300 bytes, and a later call for 50 pixels reuses that
			// buffer.
			if (buffer == null || size > buffer.Length)
			{
				buffer = new byte[size];
			}
			colors = new ImGearArrayRef(buffer);
		}

		private static void CopyChannels(ImGearArrayRef source, int sourcePixelSize, ImGearArrayRef destination, int destinationPixelSize, int channelCount, int pixelCount)
		{
			if (source.Content != destination.Content)
			{
				byte[] sourceData = (byte[]) source.Content;
				byte[] destinationData = (byte[]) destination.Content;
				// The gaps skip the non-color bytes of each pixel. A 4-byte pixel with 3 color
				// channels has a gap of 1, and the skipped destination bytes keep their old
				// values.
				int sourceGap = sourcePixelSize - channelCount;
				int destinationGap = destinationPixelSize - channelCount;
				int sourceIndex = source.Offset;
				int destinationIndex = destination.Offset;
				while (pixelCount-- != 0)
				{
					int channel = channelCount;
					while (channel-- != 0)
					{
						destinationData[destinationIndex++] = sourceData[sourceIndex++];
					}
					sourceIndex += sourceGap;
					destinationIndex += destinationGap;
				}
			}
		}
	}
}
