/*
 * Blends spot and extra colour channels into the colour of each buffered pixel. The constructor
 * records the colour space, turns each extra channel into an RGB colour and a scaled opacity, and
 * builds converters to and from RGB plus a blender for the operating colour depth. Attach converts
 * the source pixels to RGB, blends in the colour of each active channel using the channel sample
 * and its opacity, and converts the result back into the buffer in the page's colour space. The
 * per-channel table and a scratch RGB array are instance state, reused on every call.
 */
namespace ColorConversion {

internal sealed class SpotChannelBlender : BufferedAlphaCompositor {

private static readonly ImageGear.Core.ImGearColorSpace RgbColorSpace = new ImageGear.Core.ImGearColorSpace(ImageGear.Core.ImGearColorSpaceIDs.RGB);

/// <summary>
/// One entry per extra channel, at the same index as that channel's sample after ExtraStartIndex.
/// Entries left at the default are inactive and skipped.
/// </summary>
private SpotAttribs[] spotAttributes;
private ImageGear.Core.ImGearColorSpace colorSpace;
/// <summary>
/// RGB work area. When the page is already RGB this is the buffer itself; otherwise it is a byte
/// array kept between calls and grown as needed.
/// </summary>
private ImageGear.Core.ImGearArrayRef convertedRaster;
private int convertedPixelSize;
private ColorConverter toRgbConverter;
private ColorConverter fromRgbConverter;
private AlphaBlender blender;
/// <summary>
/// Scratch RGB components, overwritten for every pixel and channel.
/// </summary>
private uint[] spotColor;

/// <summary>
/// Opacity is stored already scaled to the operating colour depth by ScaleOpacity.
/// </summary>
private struct SpotAttribs {
                public bool Active;
                public ImageGear.Core.ImGearRGBQuad Color;
                public uint Opacity;
}

private void SetColorSpace(ImageGear.Core.ImGearColorSpace value) {
                this.colorSpace = value;
}

private void SetExtraChannels(ImageGear.Core.ImGearExtraChannelInfo[] channels) {
                spotAttributes = new SpotAttribs[channels.Length];

             for (int i = 0; i < spotAttributes.Length; i++) {
                ref SpotAttribs attributes =  ref spotAttributes[i];
                                attributes = GetSpotAttributes(channels[i]);
             }
}


/// <summary>
/// For an RGB page, the step into RGB is a copy and the step back uses NullConverter, matching
/// Attach, which then blends straight into the buffer. Any other colour space gets a real converter
/// in each direction.
/// </summary>
private void CreateConverters() {
                             ImageGear.Core.ImGearColorSpace rgb = RgbColorSpace;

             if (rgb.Value == this.colorSpace.Color) {
                                toRgbConverter = CopyTransform.Create5(RasterBlendingFactory.OperatingLimits, RgbColorSpace.ColorChannelCount);
                fromRgbConverter = NullConverter.Create4();
             }
             else {
                                toRgbConverter = ColorConverter.CreateConverter(RasterBlendingFactory.OperatingLimits, this.colorSpace, null, RgbColorSpace);
                fromRgbConverter = ColorConverter.CreateConverter(RasterBlendingFactory.OperatingLimits, RgbColorSpace, null, this.colorSpace);
             }

}

private void CreateBlender() {
                blender = AlphaBlender.GetBlender(RasterBlendingFactory.OperatingLimits.ColorDepth);
}

/// <summary>
/// Source and buffer share the page's pixel layout; spot blending works on colour and extra
/// channels, so the alpha index is passed as the colour space gives it.
/// </summary>
public SpotChannelBlender(ImageGear.Core.ImGearColorSpace colorSpace, int channelCount, ImageGear.Core.ImGearExtraChannelInfo[] extraChannels)
                : base(channelCount, colorSpace.AlphaIndex, channelCount, colorSpace.AlphaIndex) {
                SetColorSpace(colorSpace);
                SetExtraChannels(extraChannels);
                CreateConverters();
                CreateBlender();
                spotColor = new uint[RgbColorSpace.ColorChannelCount];
}

/// <summary>
/// BufferRaster, BufferLength and SourcePixelSize are read only after base.Attach. The RGB array is
/// reallocated only when missing or too small: with 3 RGB channels, 100 pixels need 300 bytes, and
/// a later 80-pixel call reuses the same array.
/// </summary>
public override void Attach(ImageGear.Core.ImGearArrayRef sourceRaster, int rasterLength) {
                base.Attach(sourceRaster, rasterLength);

             int bufferSize;
                             ImageGear.Core.ImGearColorSpace rgb = RgbColorSpace;
             
             if (rgb.Value == this.colorSpace.Color) {
                                convertedRaster = BufferRaster;
                convertedPixelSize = this.SourcePixelSize;
             }
             else {
                convertedPixelSize = RgbColorSpace.ColorChannelCount;
                bufferSize = convertedPixelSize * BufferLength;

                if (convertedRaster.Content == null || bufferSize > convertedRaster.Content.Length) {
                                convertedRaster = new ImageGear.Core.ImGearArrayRef(new byte[bufferSize]);
                }
             }

                BlendSpotChannels(sourceRaster);
}

/// <summary>
/// The source advances by SourcePixelSize and the RGB data by convertedPixelSize, while sourceIndex
/// points at the pixel's first extra channel. Extra channels run from the highest index down. Each
/// active channel changes rgbPixels before the next one reads them, so their order affects the
/// result. A zero BufferLength skips the loop.
/// </summary>
private void BlendSpotChannels(ImageGear.Core.ImGearArrayRef source) {

                toRgbConverter.Transform(source, this.SourcePixelSize, convertedRaster, convertedPixelSize, BufferLength);

             byte[] sourcePixels = (byte[]) source.Content;
             byte[] rgbPixels = (byte[]) convertedRaster.Content;
             int sourceIndex = source.Offset + this.colorSpace.ExtraStartIndex;
             int rgbIndex = convertedRaster.Offset;
             int pixelCount = BufferLength;
             
             while (pixelCount-- != 0) {
                                int channel = spotAttributes.Length;
             
                while (channel-- != 0) {

                   if (spotAttributes[channel].Active) {
                            uint spotValue = sourcePixels[sourceIndex + channel];

                      spotColor[0] = spotAttributes[channel].Color.Red;
                      spotColor[1] = spotAttributes[channel].Color.Green;
                      spotColor[2] = spotAttributes[channel].Color.Blue;

                      int component;
                      uint inverseOpacity;

                                                                             ImageGear.Core.ImGearColorSpace rgb = RgbColorSpace;
                      component = rgb.ColorChannelCount;

                      while (component-- != 0) {

                         // spotColor becomes the current RGB component blended with the spot
                         // colour, using the channel sample as the alpha value.
                         spotColor[component] = blender.BlendWithAlpha(rgbPixels[rgbIndex + component], (uint) spotColor[component], spotValue);
                      }
                                                                             
                      component = RgbColorSpace.ColorChannelCount;
                      
                      while (component-- != 0) {

                            // inverseOpacity is the depth's maximum minus the scaled opacity: at 8
                            // bits with opacity 153 it is 102. The blend result is cast to byte,
                            // the element type of the RGB array.
                            inverseOpacity = global::App.Metadata.MathHelper.MaxValuesByBitDepth[RasterBlendingFactory.OperatingLimits.ColorDepth] - spotAttributes[channel].Opacity;
                      rgbPixels[rgbIndex + component] = (byte) blender.BlendWithAlpha(rgbPixels[rgbIndex + component], spotColor[component], inverseOpacity);
                      }
                    }
                }

                sourceIndex += this.SourcePixelSize;
                rgbIndex += convertedPixelSize;
             }

                                // Writes the blended RGB back into the buffer in the page's colour
                                // space.
                                fromRgbConverter.Transform(convertedRaster, convertedPixelSize, BufferRaster, this.SourcePixelSize, BufferLength);
}

public override void TransferAlphaTo(ImageGear.Core.ImGearArrayRef destinationRaster, int pixelCount) {
                // do nothing
}

/// <summary>
/// Colour channels and spot channels become active unless they are the mask variants. Any other
/// channel gives default, inactive attributes.
/// </summary>
private static SpotAttribs GetSpotAttributes(ImageGear.Core.ImGearExtraChannelInfo channel) {

             if (channel is ImageGear.Core.ImGearColorChannelInfo && !(channel is ImageGear.Core.ImGearMaskColorChannelInfo)) {
                return GetColorChannelAttributes((ImageGear.Core.ImGearColorChannelInfo) channel);
             }
             if (channel is ImageGear.Core.ImGearSpotChannelInfo && !(channel is ImageGear.Core.ImGearMaskSpotChannelInfo)) {
                return GetSpotChannelAttributes((ImageGear.Core.ImGearSpotChannelInfo) channel);
             }
                return new SpotAttribs();
}

private static SpotAttribs GetColorChannelAttributes(ImageGear.Core.ImGearColorChannelInfo channel) {

             SpotAttribs attributes;

                attributes.Active = true;
                attributes.Color = ToRgbQuad(channel.ColorSpace, channel.GetColorValueCopy(), null);
                attributes.Opacity = ScaleOpacity((uint) channel.Opacity);

             return attributes;
}

/// <summary>
/// Looks the colour up in the vendor's colour book. With no book, it tries the vendor's synonyms
/// and stops at the first book found, even if that book lacks the colour. If no colour is found,
/// the channel stays inactive.
/// </summary>
private static SpotAttribs GetSpotChannelAttributes(ImageGear.Core.ImGearSpotChannelInfo channel) {

             SpotAttribs attributes;

                attributes = new SpotAttribs();

             ImageGear.Core.ImGearColorBook book;
                                book = ImageGear.Core.ImGearColorBooks.Get(channel.VendorID);

             ImageGear.Core.ImGearColorBookColor color = null;

             if (book == null) {
                                ImageGear.Core.ImGearSpotColorVendorID[] synonyms;
                synonyms = ImageGear.Core.ImGearColorBooks.GetSynonyms(channel.VendorID);

                foreach (ImageGear.Core.ImGearSpotColorVendorID synonym in synonyms) {
                                book = ImageGear.Core.ImGearColorBooks.Get(synonym);

                if (book != null) {
                                                                                color = book.Get(channel.ColorID);
                      break;
                }
                }
             }
             else {
                                color = book.Get(channel.ColorID);
             }

             if (color != null) {

                attributes.Active = true;
                attributes.Color = ToRgbQuad(color.ColorSpace, color.GetColorValueCopy(), null);
                attributes.Opacity = ScaleOpacity((uint) channel.Opacity);
             }

             return attributes;
}

/// <summary>
/// Each source component is cast to byte before conversion. The converted bytes are passed to the
/// quad constructor in index order 2, 1, 0.
/// </summary>
private static ImageGear.Core.ImGearRGBQuad ToRgbQuad(ImageGear.Core.ImGearColorSpace space, ImageGear.Core.ImGearPixel pixel, ImageExport.ExporterState state) {

             byte[] source;
             byte[] rgb;
                source = new byte[space.ColorChannelCount];
                rgb = new byte[RgbColorSpace.ColorChannelCount];

             int index = source.Length;
             
             while (index-- != 0) {
                                source[index] = (byte) pixel[index];
             }

             PixelTransform transform = PixelTransform.GetUnsignedTransform(space.Color, 1, source.Length, state == null ? null : state.ann);

                transform.PreTransform(source, 0, 0, 0);
                transform.Transform(source, 0, rgb, 0);

                return new ImageGear.Core.ImGearRGBQuad(rgb[2], rgb[1], rgb[0]);
}

/// <summary>
/// Treats opacity as 0 to 100 and maps it onto 0 to the maximum for the operating depth, using
/// integer division. At 8 bits, 50 gives 50 * 255 / 100 = 127, and 100 gives 255.
/// </summary>
private static uint ScaleOpacity(uint opacity) {

                return opacity * global::App.Metadata.MathHelper.MaxValuesByBitDepth[RasterBlendingFactory.OperatingLimits.ColorDepth] / 100;
}

}

}
