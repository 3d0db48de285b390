/*
 * Overlays extra image channels onto an RGB pixel that has already been converted. The constructor
 * works out each channel's display color and opacity once. It takes the color either from a color
 * channel's own value or by looking up a spot channel's vendor color book, then converts that
 * color to RGB with a PixelTransform. It also reads each channel's visibility. BlendExtraChannels
 * later mixes every visible channel into the result in channel order, so later channels are drawn
 * over earlier ones.
 */
using ImageGear.Core;
namespace ColorConversion
{
	internal class ExtraChannelBlender
	{
		private int startChannelIndex;
		private int channelCount;
		private ImageGear.Core.ImGearRGBQuad[] channelColors;
		private bool[] channelVisible;
		private int[] channelOpacity;
		public ExtraChannelBlender(int StartChannelIdx, ImageGear.Core.ImGearExtraChannelInfo[] ExtraChannelsInfo, ImageGear.Core.ImGearDisplayChannels dispChannels, ImageExport.ExporterState exporterState)
		{
			this.startChannelIndex = StartChannelIdx;
			// With no channel info, channelCount stays 0 and the arrays remain null; the blend
			// loop then never runs.
			if (ExtraChannelsInfo == null)
			{
				this.channelCount = 0;
				return;
			}
			this.channelCount = ExtraChannelsInfo.GetLength(0);
			this.channelColors = new ImageGear.Core.ImGearRGBQuad[this.channelCount];
			this.channelVisible = new bool[this.channelCount];
			this.channelOpacity = new int[this.channelCount];
			for (int channel = 0; channel < this.channelCount; channel++)
			{
				// A channel stays hidden if no color can be found for it, because the continue
				// statements below skip setting it visible.
				this.channelVisible[channel] = false;
				ImageGear.Core.ImGearPixel colorValue = null;
				ImageGear.Core.ImGearColorSpace colorSpace = new ImageGear.Core.ImGearColorSpace(ImageGear.Core.ImGearColorSpaceIDs.Extra);
				if (ExtraChannelsInfo[channel] is ImageGear.Core.ImGearColorChannelInfo)
				{
					colorValue = ((ImageGear.Core.ImGearColorChannelInfo)ExtraChannelsInfo[channel]).GetColorValueCopy8();
					colorSpace = ((ImageGear.Core.ImGearColorChannelInfo)ExtraChannelsInfo[channel]).ColorSpace;
					this.channelOpacity[channel] = ((ImageGear.Core.ImGearColorChannelInfo)ExtraChannelsInfo[channel]).Opacity;
				}
				else if (ExtraChannelsInfo[channel] is ImageGear.Core.ImGearSpotChannelInfo)
				{
					// Spot channels get their color from the vendor's color book, looked up by
					// ColorID.
					ImageGear.Core.ImGearSpotColorVendorID vendorID = ((ImageGear.Core.ImGearSpotChannelInfo)ExtraChannelsInfo[channel]).VendorID;
					long colorID = ((ImageGear.Core.ImGearSpotChannelInfo)ExtraChannelsInfo[channel]).ColorID;
					this.channelOpacity[channel] = ((ImageGear.Core.ImGearSpotChannelInfo)ExtraChannelsInfo[channel]).Opacity;
					ImageGear.Core.ImGearColorBook colorBook = ImGearColorBooks.Get(vendorID);
					ImageGear.Core.ImGearColorBookColor bookColor = null;
					// If the vendor has no book, the synonyms are tried in order. Only the first
					// synonym that has a book is searched, even if that book lacks the color.
					if (colorBook == null)
					{
						ImageGear.Core.ImGearSpotColorVendorID[] synonyms = ImageGear.Core.ImGearColorBooks.GetSynonyms(vendorID);
						int synonymIndex = 0;
						while (synonymIndex < synonyms.Length)
						{
							ImageGear.Core.ImGearSpotColorVendorID synonymVendorID = synonyms[synonymIndex];
							colorBook = ImageGear.Core.ImGearColorBooks.Get(synonymVendorID);
							if (colorBook != null)
							{
								bookColor = colorBook.Get(colorID);
								break;
							}
							synonymIndex++;
						}
					}
					else
					{
						bookColor = colorBook.Get(colorID);
					}
					// A spot color missing from the book leaves the channel hidden.
					if (bookColor == null)
					{
						continue;
					}
					colorValue = bookColor.GetColorValueCopy();
					colorSpace = bookColor.ColorSpace;
				}
				// Any other channel info type has no color value and is skipped as well.
				if (colorValue == null)
				{
					continue;
				}
				byte[] sourceColor = new byte[colorSpace.ColorChannelCount];
				byte[] rgbColor = new byte[3];
				for (int component = 0; component < colorSpace.ColorChannelCount; component++)
				{
					sourceColor[component] = (byte)colorValue[component];
				}
				// Converts the single color through the same path as image pixels: PreTransform at
				// row 0, column 0, then Transform into three bytes.
				PixelTransform transform = PixelTransform.GetUnsignedTransform(colorSpace.Value, 1, colorSpace.ColorChannelCount, (exporterState == null) ? null : exporterState.ann);
				transform.PreTransform(sourceColor, 0, 0, 0);
				transform.Transform(sourceColor, 0, rgbColor, 0);
				// The converter writes bytes in reverse order, so rgbColor[2] becomes Red and
				// rgbColor[0] becomes Blue.
				this.channelColors[channel] = new ImageGear.Core.ImGearRGBQuad((int)rgbColor[2], (int)rgbColor[1], (int)rgbColor[0]);
				// Visibility comes from the display channel at the absolute index StartChannelIdx
				// + channel. If that entry does not exist, the channel counts as visible.
				if (dispChannels != null && dispChannels.Count > StartChannelIdx + channel)
				{
					this.channelVisible[channel] = dispChannels[StartChannelIdx + channel].Visible;
				}
				else
				{
					this.channelVisible[channel] = true;
				}
			}
		}
		/// <summary>
		/// Forwards straight to BlendExtraChannels.
		/// </summary>
		public void b(byte[] source, int srcOffset, byte[] result, int resOffset)
		{
			BlendExtraChannels(source, srcOffset, result, resOffset);
		}

		public void BlendExtraChannels(byte[] source, int srcOffset, byte[] result, int resOffset)
		{
			for (int channel = 0; channel < this.channelCount; channel++)
			{
				if (this.channelVisible[channel])
				{
					// The channel's byte sits at startChannelIndex + channel within the source
					// pixel.
					uint coverage = (uint)source[srcOffset + this.startChannelIndex + channel];
					uint opacity = (uint)this.channelOpacity[channel];
					// Scales by opacity in percent. For example, a byte of 0 at opacity 100 gives
					// coverage 0 (full channel color), and at opacity 50 it gives 255 − 127 = 128;
					// a byte of 255 always gives 255, which leaves the result unchanged.
					coverage = 255u - (255u - coverage) * opacity / 100u;
					ImageGear.Core.ImGearRGBQuad color = this.channelColors[channel];
					uint inverseCoverage = 255u - coverage;
					// Weighted mix of the channel color and the current result, with weights
					// summing to 255; adding 128 before dividing rounds to the nearest value. With
					// coverage 128, color 255 and result 0: (128 + 127×255) / 255 = 127.
					result[resOffset + 2] = (byte)((128u + inverseCoverage * color.Red + coverage * (uint)result[resOffset + 2]) / 255u);
					result[resOffset + 1] = (byte)((128u + inverseCoverage * color.Green + coverage * (uint)result[resOffset + 1]) / 255u);
					result[resOffset] = (byte)((128u + inverseCoverage * color.Blue + coverage * (uint)result[resOffset]) / 255u);
				}
			}
		}
	}
}
