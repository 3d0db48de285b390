/*
 * Collects one row of pixels at a time in a reusable array and packs it into a run-length image's
 * row list; each row needs MoveTo before writing and FlushRow after.
 */
using ImageGear.Core;
using App.Metadata;

namespace ColorConversion
{
    class BufferedRowWriter : RowAccessor
    {
        RunLengthDib targetDib;
        int[] rowPixels;
        int currentRow;
        public BufferedRowWriter(RunLengthDib dib)
            : base()
        {
            RowBuffer = new RunLengthAccessor();
            rowPixels = PixelStorage.AllocateRow((this.targetDib = dib).Width);
        }

        public override void MoveTo(int row) 
        {
            // Stored so FlushRow knows which row's runs to replace.
            currentRow = row;
            RowBuffer.Attach(rowPixels, 0, this.targetDib.Width); 
        }
        public override void FlushRow() 
        {
            RowBuffer.Flush();
            this.targetDib.RowRuns[currentRow] = PixelStorage.PackRow(rowPixels); 
        }
    }
}
