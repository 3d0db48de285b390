/*
 * Reads one interleaved 16-bit pixel, channel by channel, into the shared byte buffer that
 * CompositePixelConverter.GetPixel then blends over the background.
 */
namespace ColorConversion
{
    internal class Channels16PixelConverter : CompositePixelConverter
    {
        private short[] pixels;
        private bool isSigned;

        public Channels16PixelConverter(global::App.Metadata.ArrayDIB dib, global::ImageGear.Core.ImGearLUT LUT, global::ImageGear.Core.ImGearMultichannelLUT ContrastLUT, global::ImageGear.Core.IImGearRGBQuad background, global::ImageGear.Core.ImGearDisplayChannels dispChannels) : base(dib, LUT, ContrastLUT, background, dispChannels)
        {
            this.pixels = (short[]) dib.Pixels;
            this.isSigned = dib.Signed;
        }

        protected override void RetrievePixel(int offset)
        {
            for (int i = 0; i < this.ChannelCount; i++)
            {
                if (this.Lut == null)
                {
                    // Without a LUT the stored short is read as unsigned and rescaled as (255*v +
                    // offset)/scale; with scale 4095 and offset 2047, v = 4095 gives 1046272/4095
                    // = 255.
                    this.pixelBuffer[i] = base.ClampToByte((uint) (((0xff * ((ushort) this.pixels[offset++])) + this.channelOffsets[i]) / this.channelScales[i]));
                }
                else
                {
                    // A signed image indexes the LUT with the raw, possibly negative short; an
                    // unsigned one uses its ushort value.
                    this.pixelBuffer[i] = this.isSigned ? (byte) this.Lut[this.pixels[offset++]] : (byte) this.Lut[(ushort) this.pixels[offset++]];
                }
            }
        }
    }
}
