/*
 * Reads rows of an uncompressed image in place: MoveTo points the accessor at the image's pixel
 * array, offset by row times stride, and FlushRow is empty.
 */
using App.Metadata;

namespace ColorConversion
{
    unsafe class ChannelRowReader : RowAccessor
    {
        ArrayDIB sourceDib;
        int rowStride;
        public ChannelRowReader(ArrayDIB dib)
            : base()
        {
            this.rowStride = (this.sourceDib = dib).GetRowStride();
            RowBuffer = ChannelAccessor2.Create(dib.ChannelDepths);
        }
        /// <summary>
        /// Reads one channel instead of all; this accessor also receives the width and signedness.
        /// </summary>
        public ChannelRowReader(ArrayDIB dib, int channel)
            : base()
        {
            rowStride = (this.sourceDib = dib).GetRowStride();
            RowBuffer = ChannelAccessor.CreateAccessor(dib.ChannelDepths, channel, dib.Width, dib.Signed);
        }

        /// <summary>
        /// Example: with a stride of 1200 and row 3, the accessor starts at offset 3600.
        /// </summary>
        public override void MoveTo(int row) { RowBuffer.Attach(this.sourceDib.Pixels, row * this.rowStride, this.sourceDib.Width); }
        public override void FlushRow() { }
    }
}
