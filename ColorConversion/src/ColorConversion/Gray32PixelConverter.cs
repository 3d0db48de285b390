/*
 * Reads one 32-bit gray-plus-alpha pixel into the shared buffer: channel 0 goes to the three
 * colour slots, channel 1 to alpha slot 3, and later channels to slots from 4.
 */
namespace ColorConversion
{
    internal class Gray32PixelConverter : CompositePixelConverter
    {
        private int[] pixels;

        public Gray32PixelConverter(global::App.Metadata.ArrayDIB dib, global::ImageGear.Core.ImGearLUT LUT, global::ImageGear.Core.ImGearMultichannelLUT ContrastLUT, global::ImageGear.Core.IImGearRGBQuad background, global::ImageGear.Core.ImGearDisplayChannels dispChannels) : base(dib, LUT, ContrastLUT, background, dispChannels)
        {
            this.pixels = (int[]) dib.Pixels;
        }

        protected override void RetrievePixel(int offset)
        {
            if (this.Lut == null)
            {
                // The int is reread as uint and multiplied in ulong, so 255*v cannot overflow; the
                // offset is added before the divide, so the quotient is rounded rather than
                // truncated.
                this.pixelBuffer[0] = this.pixelBuffer[1] = this.pixelBuffer[2] = base.ClampToByte((((((uint) this.pixels[offset]) * 0xffUL) + this.channelOffsets[0]) / ((ulong) this.channelScales[0])));
                this.pixelBuffer[3] = base.ClampToByte((((((uint) this.pixels[1 + offset]) * 0xffUL) + this.channelOffsets[1]) / ((ulong) this.channelScales[1])));
                for (int i = 0; i < this.extraChannelCount; i++)
                {
                    this.pixelBuffer[4 + i] = base.ClampToByte((((((uint) this.pixels[(2 + i) + offset]) * 0xffUL) + this.channelOffsets[i + 2]) / ((ulong) this.channelScales[i + 2])));
                }
            }
            else
            {
                // The LUT is indexed with the raw int whether or not the image is signed, so
                // values with the top bit set index it as negative.
                this.pixelBuffer[0] = this.pixelBuffer[1] = this.pixelBuffer[2] = (byte) this.Lut[this.pixels[offset]];
                this.pixelBuffer[3] = (byte) this.Lut[this.pixels[offset + 1]];
                for (int j = 0; j < this.extraChannelCount; j++)
                {
                    this.pixelBuffer[4 + j] = (byte) this.Lut[this.pixels[(offset + 2) + j]];
                }
            }
        }
    }
}
