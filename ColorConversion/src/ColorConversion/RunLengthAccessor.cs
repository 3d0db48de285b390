/*
 * Lets a row stored as run boundaries be read and written pixel by pixel through one channel,
 * whose value is the parity of the current run index: odd runs read 1 and even runs read 0. Each
 * runs entry from index 1 on holds the position where that run ends, and runs[0] receives the
 * entry count on Flush.
 */
namespace ColorConversion
{
    using App.Metadata;

    // Reads and writes bitonal pixels of a row stored as run lengths.
    internal class RunLengthAccessor : PixelAccessor
    {
        private int[] template;
        private int rowLength;
        private int[] runs;
        private int runIndex = 1;

        public RunLengthAccessor() : base(RunLengthDib.DefaultChannelDepths.Length)
        {
            template = PixelStorage.CreateRunBuffer(1);
        }

        public override void Attach(object raster, int offset, int length)
        {
            runs = (int[])raster;
            rowLength = length;
            if (PixelStorage.IsUninitialized(runs))
            {
                // A row with no stored runs reads as a single run of value 1 that covers the whole
                // row.
                template[1] = template[2] = template[3] = rowLength;
                runs = template;
            }
            Cursor = 0;
            runIndex = 1;
            Pixels[0] = (uint)(runIndex & 1);
        }

        public override void Flush()
        {
            // Three copies of the row length close the last run, and runs[0] then gets the index
            // just past them.
            runs[runIndex++] = rowLength;
            runs[runIndex++] = rowLength;
            runs[runIndex++] = rowLength;
            runs[0] = runIndex;
        }

        public override uint[] Read()
        {
            // Skips every boundary at or before Cursor, so zero-length runs are passed over; with
            // boundaries 3, 5, 8, positions 0 to 2 read 1, positions 3 and 4 read 0, and positions
            // 5 to 7 read 1.
            while (Cursor >= runs[runIndex])
            {
                runIndex++;
                Pixels[0] = (uint)(runIndex & 1);
            }
            Cursor++;
            return Pixels;
        }

        public override uint[] Read(int position)
        {
            // Seeking back rewinds runIndex to the first run, and the loop in Read then
            // moves it forward.
            if (position < Cursor)
            {
                runIndex = 1;
                Pixels[0] = (uint)(runIndex & 1);
            }
            Cursor = position;
            return Read();
        }

        public override void Write()
        {
            if ((int)Pixels[0] != (runIndex & 1))
            {
                // A value change ends the current run at Cursor; for example, writing 1, 1, 0
                // stores 2 in runs[1] and moves runIndex to 2.
                runs[runIndex++] = Cursor;
            }
            Cursor++;
        }

        public override void Write(uint[] pixel)
        {
            if ((int)pixel[0] != (runIndex & 1))
            {
                runs[runIndex++] = Cursor;
            }
            Cursor++;
        }
    }
}
