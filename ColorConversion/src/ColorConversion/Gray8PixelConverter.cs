/*
 * Reads one 8-bit gray-plus-alpha pixel into the shared buffer: channel 0 fills colour slots 0-2,
 * channel 1 is alpha in slot 3, and the rest go to extra slots from 4. PixelConverter.Create also
 * uses it for any uniformly 8-bit colour space with alpha that its RGB, RGBA and RGBPA cases do
 * not match.
 */
namespace ColorConversion
{
    internal class Gray8PixelConverter : CompositePixelConverter
    {
        private byte[] pixels;

        public Gray8PixelConverter(global::App.Metadata.ArrayDIB dib, global::ImageGear.Core.ImGearLUT LUT, global::ImageGear.Core.ImGearMultichannelLUT ContrastLUT, global::ImageGear.Core.IImGearRGBQuad background, global::ImageGear.Core.ImGearDisplayChannels dispChannels) : base(dib, LUT, ContrastLUT, background, dispChannels)
        {
            this.pixels = (byte[]) dib.Pixels;
        }

        protected override void RetrievePixel(int offset)
        {
            if (this.Lut == null)
            {
                // With scale 255 and offset 127, v = 100 gives (25500 + 127)/255 = 100, so
                // full-range 8-bit data comes through unchanged.
                this.pixelBuffer[0] = this.pixelBuffer[1] = this.pixelBuffer[2] = base.ClampToByte((uint) (((this.pixels[offset] * 0xff) + this.channelOffsets[0]) / this.channelScales[0]));
                this.pixelBuffer[3] = base.ClampToByte((uint) (((this.pixels[1 + offset] * 0xff) + this.channelOffsets[1]) / this.channelScales[1]));
                for (int i = 0; i < this.extraChannelCount; i++)
                {
                    this.pixelBuffer[4 + i] = base.ClampToByte((uint) (((this.pixels[(2 + i) + offset] * 0xff) + this.channelOffsets[i + 2]) / this.channelScales[i + 2]));
                }
            }
            else
            {
                // The LUT path skips rescaling; PixelConverter keeps a LUT only if its input depth
                // matches the image's bit depth and its output depth is 8.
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
