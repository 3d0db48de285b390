/*
 * Converts 8-bit RGB pixels to three output bytes through a colour-profile transform built for the
 * image width and channel count. Each GetPixel call transforms the pixel and blends extra channels
 * from the source. It then applies the image LUT and finally the contrast LUT. ResetRow passes row
 * changes on to the transform.
 */
namespace ColorConversion
{
    internal class RgbPixelConverter : PixelConverter
    {
        private PixelTransform transform;
        private byte[] pixels;

        public RgbPixelConverter(global::App.Metadata.ArrayDIB dib, global::ImageGear.Core.ImGearColorProfile ColorProfile, global::ImageGear.Core.ImGearLUT LUT, global::ImageGear.Core.ImGearMultichannelLUT ContrastLUT, global::ImageGear.Core.ImGearDisplayChannels dispChannels, ImageExport.ExporterState exporterState) : base(dib, LUT, ContrastLUT, dispChannels, exporterState)
        {
            this.pixels = (byte[]) dib.Pixels;
            this.transform = PixelTransform.GetProfileTransform(dib.ColorSpace.Value, ColorProfile, dib.Width, dib.ChannelCount, (exporterState == null) ? null : exporterState.ann);
        }

        public override void GetPixel(byte[] content, int offset, int row, int column)
        {
            // Index of the pixel's first byte: row 3, column 2, RowStride 60 and 3 channels give
            // 3*60 + 2*3 = 186.
            int startIndex = (row * this.RowStride) + (column * this.ChannelCount);
            // PreTransform always runs before Transform, with the same start index and the pixel's
            // row and column.
            this.transform.PreTransform(this.pixels, startIndex, row, column);
            this.transform.Transform(this.pixels, startIndex, content, offset);
            if (this.extraChannelProcessor != null)
            {
                // Extra channels are read from the source at the same start index and written at
                // offset, before any LUT.
                this.extraChannelProcessor.BlendExtraChannels(this.pixels, (row * this.RowStride) + (column * this.ChannelCount), content, offset);
            }
            if (this.Lut != null)
            {
                // Lut was kept only with 8-bit output, and here it is indexed by each already
                // transformed byte.
                content[offset] = (byte) this.Lut[content[offset]];
                content[offset + 1] = (byte) this.Lut[content[offset + 1]];
                content[offset + 2] = (byte) this.Lut[content[offset + 2]];
            }
            if (this.ContrastLut != null)
            {
                // Contrast comes last; the bytes are in blue, green, red order.
                content[offset] = (byte) this.ContrastLut.BlueLUT[content[offset]];
                content[offset + 1] = (byte) this.ContrastLut.GreenLUT[content[offset + 1]];
                content[offset + 2] = (byte) this.ContrastLut.RedLUT[content[offset + 2]];
            }
        }

        public override void ResetRow(int nRowNumber)
        {
            // Forwards the row number unchanged to the transform.
            this.transform.ResetRow(nRowNumber);
        }
    }
}
