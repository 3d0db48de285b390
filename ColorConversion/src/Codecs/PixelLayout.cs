using ImageGear.Core;

namespace Codecs
{
	/// <summary>
	/// A colour space with its channel depths: the shape of a DIB's pixels, compared against the
	/// pixel formats a codec can write.
	/// </summary>
	internal class PixelLayout
	{
		public ImGearColorSpace ColorSpace;
		public int[] ChannelDepths;

		public PixelLayout(ImGearDIB dib) : this(dib.ColorSpace, dib.ChannelDepths)
		{
		}

		public PixelLayout(ImGearColorSpace colorSpace, int[] channelDepths)
		{
			this.ColorSpace = colorSpace;
			this.ChannelDepths = channelDepths;
		}
	}
}
