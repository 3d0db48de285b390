/*
 * Reads one interleaved 32-bit pixel into the shared byte buffer that
 * CompositePixelConverter.GetPixel blends, with buffer slot i taking channel i.
 */
namespace ColorConversion
{
    internal class Channels32PixelConverter : CompositePixelConverter
    {
        private int[] pixels;

        public Channels32PixelConverter(global::App.Metadata.ArrayDIB dib, global::ImageGear.Core.ImGearLUT LUT, global::ImageGear.Core.ImGearMultichannelLUT ContrastLUT, global::ImageGear.Core.IImGearRGBQuad background, global::ImageGear.Core.ImGearDisplayChannels dispChannels) : base(dib, LUT, ContrastLUT, background, dispChannels)
        {
            this.pixels = (int[]) dib.Pixels;
        }

        protected override void RetrievePixel(int offset)
        {
            for (int i = 0; i < this.ChannelCount; i++)
            {
                if (this.Lut == null)
                {
                    // The product is taken in ulong, so 255 times a value up to 4294967295 cannot
                    // overflow before the offset is added and the scale divides it.
                    this.pixelBuffer[i] = base.ClampToByte((((0xffUL * (uint) this.pixels[offset++]) + this.channelOffsets[i]) / ((ulong) this.channelScales[i])));
                }
                else
                {
                    // The LUT is indexed with the raw int, so values with the top bit set index it
                    // as negative numbers.
                    this.pixelBuffer[i] = (byte) this.Lut[this.pixels[offset++]];
                }
            }
        }
    }
}
