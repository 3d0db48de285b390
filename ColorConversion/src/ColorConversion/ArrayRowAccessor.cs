/*
 * Exposes rows of a run-length image through one reused run-length pixel buffer: moving to a row
 * reattaches that buffer to the row's runs, and flushing does nothing.
 */
using ImageGear.Core;
using System.Runtime.CompilerServices;

namespace ColorConversion
{
    internal class ArrayRowAccessor : RowAccessor
    {
        private App.Metadata.RunLengthDib dib;

        public ArrayRowAccessor(App.Metadata.RunLengthDib dib)
        {
            this.dib = dib;
            this.RowBuffer = new RunLengthAccessor();
        }

        public override void MoveTo(int row)
        {
            // Attaches the buffer to the whole row, from offset 0 across the image width.
            this.RowBuffer.Attach(this.dib.RowRuns[row], 0, this.dib.Width);
        }

        public override void FlushRow()
        {
        }
    }
}
