/*
 * Converts 8-bit pixels for PixelConverter.Create's uniformly 8-bit colour spaces without alpha
 * that its RGB case does not match. It chooses between a signed transform and a colour-profile
 * transform once, at construction. GetPixel then follows the same steps as the other 8-bit
 * converters: transform, extra channels, image LUT and contrast LUT. ResetRow is forwarded to
 * whichever transform was chosen.
 */
namespace ColorConversion
{
    internal class SignedPixelConverter : PixelConverter
    {
        private PixelTransform transform;
        private byte[] pixels;

        public SignedPixelConverter(global::App.Metadata.ArrayDIB dib, global::ImageGear.Core.ImGearColorProfile ColorProfile, global::ImageGear.Core.ImGearLUT LUT, global::ImageGear.Core.ImGearMultichannelLUT ContrastLUT, global::ImageGear.Core.ImGearDisplayChannels dispChannels, ImageExport.ExporterState exporterState) : base(dib, LUT, ContrastLUT, dispChannels, exporterState)
        {
            this.pixels = (byte[]) dib.Pixels;
            // this.Lut was already decided by the base constructor. A signed image uses the signed
            // transform only when no LUT was accepted. With a LUT, or for unsigned data, the
            // profile transform is used and the LUT later maps its output.
            if (dib.Signed && (this.Lut == null))
            {
                // The signed transform is given no profile, width or channel count.
                this.transform = PixelTransform.GetSignedTransform(dib.ColorSpace.Value, (exporterState == null) ? null : exporterState.ann);
            }
            else
            {
                this.transform = PixelTransform.GetProfileTransform(dib.ColorSpace.Value, ColorProfile, dib.Width, dib.ChannelCount, (exporterState == null) ? null : exporterState.ann);
            }
        }

        public override void GetPixel(byte[] content, int offset, int row, int column)
        {
            // The start index counts bytes because pixels is a byte array: row 4, column 1,
            // RowStride 32 and 1 channel give 129.
            int startIndex = (row * this.RowStride) + (column * this.ChannelCount);
            this.transform.PreTransform(this.pixels, startIndex, row, column);
            this.transform.Transform(this.pixels, startIndex, content, offset);
            if (this.extraChannelProcessor != null)
            {
                this.extraChannelProcessor.BlendExtraChannels(this.pixels, (row * this.RowStride) + (column * this.ChannelCount), content, offset);
            }
            // For a signed image this branch runs only when the profile transform was chosen.
            if (this.Lut != null)
            {
                content[offset] = (byte) this.Lut[content[offset]];
                content[offset + 1] = (byte) this.Lut[content[offset + 1]];
                content[offset + 2] = (byte) this.Lut[content[offset + 2]];
            }
            if (this.ContrastLut != null)
            {
                content[offset] = (byte) this.ContrastLut.BlueLUT[content[offset]];
                content[offset + 1] = (byte) this.ContrastLut.GreenLUT[content[offset + 1]];
                content[offset + 2] = (byte) this.ContrastLut.RedLUT[content[offset + 2]];
            }
        }

        public override void ResetRow(int nRowNumber)
        {
            // Forwards the row number to whichever transform the constructor picked.
            this.transform.ResetRow(nRowNumber);
        }
    }
}
