/*
 * Turns pixels whose channels are stored at 8, 16 or 32 bits into blue, green and red bytes
 * composited over a background colour, with buffer slot 3 taken as alpha. Create picks a gray or
 * multi-channel subclass from the widest channel depth. Each subclass's RetrievePixel fills
 * pixelBuffer with 0-255 values: slots 0-2 hold colour, slot 3 holds alpha and slots from 4 hold
 * extra channels. GetPixel blends that buffer over the background, then runs extra-channel
 * blending and the contrast LUT. pixelBuffer is per-instance scratch that every GetPixel call
 * overwrites.
 */
namespace ColorConversion
{
    internal abstract class CompositePixelConverter : PixelConverter
    {
        /// <summary>
        /// Per-channel divisor and rounding term, looked up by that channel's bit depth and used by
        /// the subclasses' non-LUT rescaling.
        /// </summary>
        protected uint[] channelScales;
        protected uint[] channelOffsets;
        /// <summary>
        /// Scratch space for one pixel: four slots for colour and alpha plus one per extra channel.
        /// </summary>
        protected byte[] pixelBuffer;
        protected int extraChannelCount;
        protected bool isPremultiplied;
        protected global::ImageGear.Core.IImGearRGBQuad background;
        protected bool isGrayscale;

        /// <summary>
        /// Passes a null exporter state to the base, so any extra-channel blender built there
        /// receives null.
        /// </summary>
        public CompositePixelConverter(global::App.Metadata.ArrayDIB dib, global::ImageGear.Core.ImGearLUT LUT, global::ImageGear.Core.ImGearMultichannelLUT ContrastLUT, global::ImageGear.Core.IImGearRGBQuad background, global::ImageGear.Core.ImGearDisplayChannels dispChannels) : base(dib, LUT, ContrastLUT, dispChannels, null)
        {
            int[] channelDepths = dib.ChannelDepths;
            this.channelScales = new uint[dib.ChannelCount];
            this.channelOffsets = new uint[dib.ChannelCount];
            this.extraChannelCount = dib.ColorSpace.GetExtraChannelCount(dib.ChannelCount);
            this.pixelBuffer = new byte[4 + this.extraChannelCount];
            for (int i = 0; i < this.ChannelCount; i++)
            {
                this.channelScales[i] = global::App.Metadata.MathHelper.MaxValuesByBitDepth[channelDepths[i]];
                this.channelOffsets[i] = global::App.Metadata.MathHelper.HalfValueByBitDepth[channelDepths[i]];
            }
            this.background = background;
            this.isPremultiplied = dib.ColorSpace.IsPremultiplied;
            this.isGrayscale = (dib.ColorSpace.Value & global::ImageGear.Core.ImGearColorSpaceIDs.Grayscale) != global::ImageGear.Core.ImGearColorSpaceIDs.Null;
        }

        public static CompositePixelConverter Create(global::App.Metadata.ArrayDIB dib, global::ImageGear.Core.ImGearLUT LUT, global::ImageGear.Core.ImGearMultichannelLUT ContrastLUT, global::ImageGear.Core.IImGearRGBQuad Background, global::ImageGear.Core.ImGearDisplayChannels dispChannels)
        {
            // Channel depths are reduced to their maximum and rounded up by
            // BitUtils.RoundUpToChunk; the result selects the array type (byte, short or int) the
            // subclass casts dib.Pixels to.
            int num = global::App.Metadata.BitUtils.RoundUpToChunk(global::App.Metadata.BitUtils.GetMaxOf(dib.ChannelDepths));
            // A grayscale space whose rounded depth is not 8, 16 or 32 falls through to the second
            // switch, which rejects the same value.
            if ((dib.ColorSpace.Value & global::ImageGear.Core.ImGearColorSpaceIDs.Grayscale) != global::ImageGear.Core.ImGearColorSpaceIDs.Null)
            {
                switch (num)
                {
                    case 8:
                        return new Gray8PixelConverter(dib, LUT, ContrastLUT, Background, dispChannels);

                    case 0x10:
                        return new Gray16PixelConverter(dib, LUT, ContrastLUT, Background, dispChannels);

                    case 0x20:
                        return new Gray32PixelConverter(dib, LUT, ContrastLUT, Background, dispChannels);
                }
            }
            switch (num)
            {
                case 8:
                    return new Channels8PixelConverter(dib, LUT, ContrastLUT, Background, dispChannels);

                case 0x10:
                    return new Channels16PixelConverter(dib, LUT, ContrastLUT, Background, dispChannels);

                case 0x20:
                    return new Channels32PixelConverter(dib, LUT, ContrastLUT, Background, dispChannels);
            }
            // The error carries the largest raw channel depth; the return after it is reached only
            // if ThrowError returns.
            global::ImageGear.Core.ImGearException.ThrowError(global::ImageGear.Core.ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Max. channel depth exceeds supported value.", global::App.Metadata.BitUtils.GetMaxOf(dib.ChannelDepths));
            return null;
        }

        public override void GetPixel(byte[] content, int offset, int row, int column)
        {
            uint amount;
            // For example, row 2, column 3, RowStride 40 and 4 channels give index 2*40 + 3*4 = 92
            // into the subclass's pixel array.
            this.RetrievePixel((row * this.RowStride) + (column * this.ChannelCount));
            // Premultiplied colour already carries its alpha, so it is weighted by 255; otherwise
            // it is weighted by alpha, while the background always gets 255 - alpha.
            if (this.isPremultiplied)
            {
                amount = 0xff;
            }
            else
            {
                amount = this.pixelBuffer[3];
            }
            uint num2 = 0xffu - this.pixelBuffer[3];
            // Writes blue, then green, then red. With alpha 128, red 200 and background red 0 (not
            // premultiplied), red is (128*200 + 127*0)/255 = 100. The clamp matters for
            // premultiplied colour above its alpha.
            content[offset++] = this.ClampToByte(((amount * this.pixelBuffer[2]) + (num2 * this.background.Blue)) / ((uint) 0xff));
            content[offset++] = this.ClampToByte(((amount * this.pixelBuffer[1]) + (num2 * this.background.Green)) / ((uint) 0xff));
            content[offset++] = this.ClampToByte(((amount * this.pixelBuffer[0]) + (num2 * this.background.Red)) / ((uint) 0xff));
            if (this.extraChannelProcessor != null)
            {
                // offset has advanced by three, so offset - 3 is this pixel's first output byte;
                // gray pixels start extra-channel reading at buffer slot 2, others at 0.
                this.extraChannelProcessor.BlendExtraChannels(this.pixelBuffer, this.isGrayscale ? 2 : 0, content, offset - 3);
            }
            // Runs after extra-channel blending so the contrast curve sees the final colour;
            // offset walks back from red at offset+2 to blue.
            if (this.ContrastLut != null)
            {
                int index = (offset - 1);
                offset = index;
                content[index] = (byte) this.ContrastLut.RedLUT[content[offset]];
                index = (offset - 1);
                offset = index;
                content[index] = (byte) this.ContrastLut.GreenLUT[content[offset]];
                index = (offset - 1);
                offset = index;
                content[index] = (byte) this.ContrastLut.BlueLUT[content[offset]];
            }
        }

        protected abstract void RetrievePixel(int offset);
    }
}
