/*
 * Reads one interleaved 8-bit pixel into the shared byte buffer that
 * CompositePixelConverter.GetPixel blends, with buffer slot i taking channel i.
 */
namespace ColorConversion
{
    internal class Channels8PixelConverter : CompositePixelConverter
    {
        private byte[] pixels;

        public Channels8PixelConverter(global::App.Metadata.ArrayDIB dib, global::ImageGear.Core.ImGearLUT LUT, global::ImageGear.Core.ImGearMultichannelLUT ContrastLUT, global::ImageGear.Core.IImGearRGBQuad background, global::ImageGear.Core.ImGearDisplayChannels dispChannels) : base(dib, LUT, ContrastLUT, background, dispChannels)
        {
            this.pixels = (byte[]) dib.Pixels;
        }

        protected override void RetrievePixel(int offset)
        {
            for (int i = 0; i < this.ChannelCount; i++)
            {
                if (this.Lut == null)
                {
                    // Rescales by the channel's own depth as (255*v + offset)/scale; with scale
                    // 255 and offset 127, v = 200 gives 51127/255 = 200, so full-range data passes
                    // through unchanged.
                    this.pixelBuffer[i] = base.ClampToByte((uint) (((0xff * this.pixels[offset++]) + this.channelOffsets[i]) / this.channelScales[i]));
                }
                else
                {
                    this.pixelBuffer[i] = (byte) this.Lut[this.pixels[offset++]];
                }
            }
        }
    }
}
