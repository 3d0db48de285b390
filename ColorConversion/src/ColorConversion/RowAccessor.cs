/*
 * Base for row-by-row pixel access: MoveTo positions RowBuffer on a row, and FlushRow is called
 * after a row has been worked on. The factory methods choose an implementation from the DIB's
 * runtime type: run-length DIBs get run-length accessors, and any other DIB is cast to ArrayDIB.
 */
using ImageGear.Core;
using System.Runtime.CompilerServices;

namespace ColorConversion
{
    internal abstract class RowAccessor
    {
        public PixelAccessor RowBuffer;

        public static RowAccessor CreateRowAccessor(ImGearDIB dib)
        {
            if (dib is App.Metadata.RunLengthDib)
            {
                return new ArrayRowAccessor((App.Metadata.RunLengthDib)dib);
            }
            // A DIB that is neither run-length nor ArrayDIB makes this cast throw
            // InvalidCastException.
            return new ChannelRowReader((App.Metadata.ArrayDIB)dib);
        }

        public static RowAccessor CreateStreamingRowAccessor(ImGearDIB dib)
        {
            if (dib is App.Metadata.RunLengthDib)
            {
                // The streaming variant uses a buffered writer for run-length DIBs instead of the
                // array-backed accessor.
                return new BufferedRowWriter((App.Metadata.RunLengthDib)dib);
            }
            return new ChannelRowReader((App.Metadata.ArrayDIB)dib);
        }

        public static RowAccessor CreateRowAccessor(ImGearDIB dib, int cacheSize)
        {
            if (dib is App.Metadata.RunLengthDib)
            {
                // cacheSize is used only for array DIBs; run-length DIBs ignore it.
                return new ArrayRowAccessor((App.Metadata.RunLengthDib)dib);
            }
            return new ChannelRowReader((App.Metadata.ArrayDIB)dib, cacheSize);
        }

        public static RowAccessor CreateStreamingRowAccessor(ImGearDIB dib, int cacheSize)
        {
            if (dib is App.Metadata.RunLengthDib)
            {
                return new BufferedRowWriter((App.Metadata.RunLengthDib)dib);
            }
            return new ChannelRowReader((App.Metadata.ArrayDIB)dib, cacheSize);
        }

        public abstract void MoveTo(int row);

        public abstract void FlushRow();
    }
}
