/*
 * After StartEncoding, the first row is coded 1D between two tagged patterns. Every later row is
 * coded 2D against its predecessor with no markers between rows. isFirstRow is set by
 * StartEncoding and cleared after that row, and referenceLine takes a copy of each row.
 * FinishEncoding writes six 13-bit patterns and flushes.
 */
using App.Metadata;
namespace App.Core
{
    internal class MmrEncoder : BilevelEncoderBase
    {
        #region Constructor
        public MmrEncoder(EndianStream stream, bool bitsReversed, bool invertPixels, int RasterLength)
            : base(stream, bitsReversed, invertPixels, RasterLength)
        {
            this.rasterLength = RasterLength;
            this.referenceLine = App.Metadata.PixelStorage.b(RasterLength);
        }
        #endregion

        #region Methods
        public override void StartEncoding()
        {
            TiffCodecs.PixelConverter.b(this.referenceLine, this.rasterLength);
            this.ResetBuffer();
            this.isFirstRow = true;
        }

        public override void FinishEncoding()
        {
            for (int i = 0; i < 6; i++)
            {
                this.WriteBits(3, 13);
            }
            this.FlushPartialByte();
        }
        public override void FinishEncoding(bool writeRTC) { }
        public override void EncodeAndWriteRow(EndianStream stream, int[] RunEndsRaster, int length, bool isLastRowInStrip)
        {
            if (this.invertPixels)
            {
                CcittDecoder.AdjustLeadingZero(RunEndsRaster, this.invertBuffer);
                RunEndsRaster = this.invertBuffer;
            }

            if (this.isFirstRow == true)
            {
                // WriteBits(3, 13) gives eleven zeros, a one and tag 1. The later WriteBits(2, 13)
                // ends with tag 0 instead.
                this.WriteBits(3, 13);
                this.WriteRunsOneD(RunEndsRaster, length, false);
                this.WriteBits(2, 13);
                this.isFirstRow = false;
            }
            else
                this.EncodeRow2D(RunEndsRaster, this.referenceLine, length);

            System.Array.Copy(RunEndsRaster, 0, this.referenceLine, 0, RunEndsRaster[0]); //memcpy
        }
        #endregion

        #region Methods
        /// <summary>
        /// Uses the same alternating run loop as the 1D encoder, but writes no marker after the
        /// row.
        /// </summary>
        private void WriteRunsOneD(int[] runEnds, int width, bool isLastRow)
        {
            int index = 1;
            int position = 0;
            while (true)
            {
                int run = runEnds[index] - position;
                this.WriteRunLength(run, Placeholder.f);
                if (runEnds[index] == width)
                    break;
                position = runEnds[index++];
                run = runEnds[index] - position;
                this.WriteRunLength(run, Placeholder.g);
                if (runEnds[index] == width)
                    break;
                position = runEnds[index++];
            }
        }

        #endregion

        #region Attributes

        private int[] referenceLine;
        private int rasterLength;
        private bool isFirstRow;

        #endregion
    }
}
