/*
 * Reads one 16-bit gray-plus-alpha pixel into the shared buffer for
 * CompositePixelConverter.GetPixel. Channel 0 fills all three colour slots, channel 1 becomes
 * alpha in slot 3, and channels from 2 on go to the extra slots from 4.
 */
namespace ColorConversion
{
    internal class Gray16PixelConverter : CompositePixelConverter
    {
        private short[] pixels;
        private bool isSigned;

        public Gray16PixelConverter(global::App.Metadata.ArrayDIB dib, global::ImageGear.Core.ImGearLUT LUT, global::ImageGear.Core.ImGearMultichannelLUT ContrastLUT, global::ImageGear.Core.IImGearRGBQuad background, global::ImageGear.Core.ImGearDisplayChannels dispChannels) : base(dib, LUT, ContrastLUT, background, dispChannels)
        {
            this.pixels = (short[]) dib.Pixels;
            this.isSigned = dib.Signed;
        }

        protected override void RetrievePixel(int offset)
        {
            if (this.Lut == null)
            {
                // Values are read as ushort and rescaled as (255*v + offset)/scale; with scale
                // 65535 and offset 32767, v = 32768 gives 8388607/65535 = 128.
                this.pixelBuffer[0] = this.pixelBuffer[1] = this.pixelBuffer[2] = base.ClampToByte((uint) ((((ushort) this.pixels[offset]) * 0xff) + this.channelOffsets[0]) / this.channelScales[0]);
                this.pixelBuffer[3] = base.ClampToByte((uint) ((((ushort) this.pixels[1 + offset]) * 0xff) + this.channelOffsets[1]) / this.channelScales[1]);
                // Extra channel i reads source channel i + 2 with that channel's own scale and
                // offset.
                for (int i = 0; i < this.extraChannelCount; i++)
                {
                    this.pixelBuffer[4 + i] = base.ClampToByte((uint) ((((ushort) this.pixels[(2 + i) + offset]) * 0xff) + this.channelOffsets[i + 2]) / this.channelScales[i + 2]);
                }
            }
            else
            {
                // An unsigned image indexes the LUT with the ushort value, as the non-LUT path
                // reads it; a signed image keeps the signed short value.
                this.pixelBuffer[0] = this.pixelBuffer[1] = this.pixelBuffer[2] = (byte) this.Lut[this.isSigned ? this.pixels[offset] : (ushort) this.pixels[offset]];
                this.pixelBuffer[3] = (byte) this.Lut[this.isSigned ? this.pixels[offset + 1] : (ushort) this.pixels[offset + 1]];
                for (int j = 0; j < this.extraChannelCount; j++)
                {
                    this.pixelBuffer[4 + j] = (byte) this.Lut[this.isSigned ? this.pixels[(offset + 2) + j] : (ushort) this.pixels[(offset + 2) + j]];
                }
            }
        }
    }
}
