/*
 * Converts 8-bit RGBA pixels to three output bytes through a colour-profile transform that holds
 * the background as its output palette. After the transform, extra channels are blended from the
 * source. The image LUT and then the contrast LUT are applied to those bytes. ResetRow is not
 * overridden, so the base no-op applies.
 */
namespace ColorConversion
{
    internal class RgbaPixelConverter : PixelConverter
    {
        private PixelTransform transform;
        private byte[] pixels;

        public RgbaPixelConverter(global::App.Metadata.ArrayDIB dib, global::ImageGear.Core.ImGearColorProfile ColorProfile, global::ImageGear.Core.ImGearLUT LUT, global::ImageGear.Core.ImGearMultichannelLUT ContrastLUT, global::ImageGear.Core.IImGearRGBQuad background, global::ImageGear.Core.ImGearDisplayChannels dispChannels, ImageExport.ExporterState exporterState) : base(dib, LUT, ContrastLUT, dispChannels, exporterState)
        {
            this.pixels = (byte[]) dib.Pixels;
            this.transform = PixelTransform.GetProfileTransform(dib.ColorSpace.Value, ColorProfile, dib.Width, dib.ChannelCount, (exporterState == null) ? null : exporterState.ann);
            // The background is handed to the transform; GetPixel itself does no alpha blending.
            this.transform.OutputPalette = background;
        }

        public override void GetPixel(byte[] content, int offset, int row, int column)
        {
            // Index of the pixel's first byte; for row 0 and column 10 with 4 channels it is 40,
            // whatever the stride.
            int startIndex = (row * this.RowStride) + (column * this.ChannelCount);
            this.transform.PreTransform(this.pixels, startIndex, row, column);
            // Transform writes three bytes at offset, and the LUT steps below change only
            // content[offset] to content[offset+2].
            this.transform.Transform(this.pixels, startIndex, content, offset);
            if (this.extraChannelProcessor != null)
            {
                this.extraChannelProcessor.BlendExtraChannels(this.pixels, (row * this.RowStride) + (column * this.ChannelCount), content, offset);
            }
            if (this.Lut != null)
            {
                // Same order as the other 8-bit converters: the image LUT first, then the contrast
                // LUT.
                content[offset] = (byte) this.Lut[content[offset]];
                content[offset + 1] = (byte) this.Lut[content[offset + 1]];
                content[offset + 2] = (byte) this.Lut[content[offset + 2]];
            }
            if (this.ContrastLut != null)
            {
                // Bytes are blue, green, red, so each is mapped by its matching contrast LUT.
                content[offset] = (byte) this.ContrastLut.BlueLUT[content[offset]];
                content[offset + 1] = (byte) this.ContrastLut.GreenLUT[content[offset + 1]];
                content[offset + 2] = (byte) this.ContrastLut.RedLUT[content[offset + 2]];
            }
        }
    }
}
