namespace ColorConversion
{
    /// <summary>
    /// 16-bit gray with alpha. Samples are read as unsigned through the ushort cast.
    /// </summary>
    internal class Gray16PixelConverter : CompositePixelConverter
    {
        private short[] pixels;

        public Gray16PixelConverter(global::App.Metadata.ArrayDIB dib, global::ImageGear.Core.ImGearLUT LUT, global::ImageGear.Core.ImGearMultichannelLUT ContrastLUT, global::ImageGear.Core.IImGearRGBQuad background, global::ImageGear.Core.ImGearDisplayChannels dispChannels) : base(dib, LUT, ContrastLUT, background, dispChannels)
        {
            this.pixels = (short[]) dib.Pixels;
        }

        protected override void RetrievePixel(int offset)
        {
            if (this.Lut == null)
            {
                // Example: a 16-bit value of 65535 gives (65535*255 + half) / 65535, which rounds
                // to 255.
                this.pixelBuffer[0] = this.pixelBuffer[1] = this.pixelBuffer[2] = base.ClampToByte((uint) ((((ushort) this.pixels[offset]) * 0xff) + this.channelOffsets[0]) / this.channelScales[0]);
                this.pixelBuffer[3] = base.ClampToByte((uint) ((((ushort) this.pixels[1 + offset]) * 0xff) + this.channelOffsets[1]) / this.channelScales[1]);
                for (int i = 0; i < this.extraChannelCount; i++)
                {
                    this.pixelBuffer[4 + i] = base.ClampToByte((uint) ((((ushort) this.pixels[(2 + i) + offset]) * 0xff) + this.channelOffsets[i + 2]) / this.channelScales[i + 2]);
                }
            }
            else
            {
                // The LUT is indexed with the signed short value, without the ushort cast used on
                // the non-LUT path.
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
