/*
 * Base class for profile transforms on rasters wider than bytes. Subclasses unpack the color
 * channels into a packed byte store, the profile transform converts it into a second store, and
 * subclasses widen the results back into the raster. Both stores are instance fields reused across
 * calls.
 */
using ImageGear.Core;

namespace ColorConversion
{
	internal abstract class ExtractingProfileTransform : ProfileTransform
	{
		private byte[] sourceColors;

		private byte[] destinationColors;

		protected abstract void ExtractColors(ImGearArrayRef sourceRaster, int sourcePixelSize, byte[] colorStore, int colorCount, int pixelCount);

		protected abstract void CopyColors(byte[] colorStore, int colorCount, ImGearArrayRef destinationRaster, int destinationPixelSize, int pixelCount);

		protected ExtractingProfileTransform(ImGearColorProfile sourceProfile, ImGearColorProfile destinationProfile, ImGearRenderingIntents renderingIntent) : base(sourceProfile, destinationProfile, renderingIntent)
		{
		}

		public override void Transform(ImGearArrayRef sourceRaster, int sourcePixelSize, ImGearArrayRef destinationRaster, int destinationPixelSize, int pixelCount)
		{
			EnsureBuffers(pixelCount);
			ExtractColors(sourceRaster, sourcePixelSize, this.sourceColors, SourceChannelCount, pixelCount);
			ColorTransform.TransformBuffers(this.sourceColors, 0, SourceChannelCount, this.destinationColors, 0, DestinationChannelCount, pixelCount);
			CopyColors(this.destinationColors, DestinationChannelCount, destinationRaster, destinationPixelSize, pixelCount);
		}

		private void EnsureBuffers(int pixelCount)
		{
			// Both stores are reallocated together, and only when the source store is too small.
			// The channel counts are readonly, so the destination store is then large enough as
			// well.
			if (this.sourceColors == null || SourceChannelCount * pixelCount > this.sourceColors.Length)
			{
				this.sourceColors = new byte[SourceChannelCount * pixelCount];
				this.destinationColors = new byte[DestinationChannelCount * pixelCount];
			}
		}
	}
}
