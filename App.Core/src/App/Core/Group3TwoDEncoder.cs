/*
 * Codes rows in pairs. The first row after construction or FinishEncoding is coded 1D, and the
 * next row is coded 2D against it. Each row is led by eleven zeros, a one and a tag bit: 1 before
 * a 1D row and 0 before a 2D row. Group3_2D writes this marker where the bits stand, while other
 * types pad it to end on a byte boundary. referenceLine keeps a copy of each finished row, and
 * FinishEncoding counts strips to decide when to close.
 */
using App.Metadata;
namespace App.Core
{
    internal class Group3TwoDEncoder : BilevelEncoderBase
    {
        #region Constructor
        public Group3TwoDEncoder(EndianStream stream, ImageGear.Formats.IGGroup31dTypes Type, bool bitsReversed,
            bool invertPixels, int RasterLength, int StripCount)
            : base(stream, bitsReversed, invertPixels, RasterLength)
        {
            this.stripsRemaining = StripCount;
            this.encodingType = Type;
            this.rasterLength = RasterLength;
            this.referenceLine = App.Metadata.PixelStorage.b(RasterLength);
        }
        #endregion

        #region Methods
        public override void StartEncoding()
        {
            TiffCodecs.PixelConverter.b(this.referenceLine, this.rasterLength);
            this.ResetBuffer();
        }

        public override void FinishEncoding()
        {
            bool writeRtc = false;

            // A stripsRemaining of −1 disables the closing patterns. Otherwise the call that takes
            // it to 0 writes them, so StripCount 3 writes them on the third call.
            if (this.stripsRemaining != -1)
            {
                this.stripsRemaining--;
                if (this.stripsRemaining == 0)
                    writeRtc = true;
            }
            if (writeRtc)
            {
                for (int i = 0; i < 6; i++)
                    this.WriteBits(3, 13);
            }
            this.FlushPartialByte();
            // Resetting rowCounter makes the next strip start with a 1D row again.
            this.rowCounter = 0;
        }
        public override void FinishEncoding(bool writeRTC) { }

        public override void EncodeAndWriteRow(EndianStream stream, int[] RunEndsRaster, int length, bool isLastRowInStrip)
        {
            if (RunEndsRaster == null)
            {
                // Rounds length up to a multiple of 32 bits and converts to bytes, so length 100
                // gives 128 bits, which is 16 bytes. PixelStorage.a then turns that row into
                // RunEndsRaster.
                int bytesCount = (length + 31 & ~31) >> 3;
                byte[] row = new byte[bytesCount];
                App.Metadata.ArrayResizer.a(row, 0, row.Length, (byte)0xff);
                RunEndsRaster = App.Metadata.PixelStorage.b(length);
                App.Metadata.PixelStorage.a(row, 0, RunEndsRaster, length);
            }

            if (this.invertPixels)
            {
                CcittDecoder.AdjustLeadingZero(RunEndsRaster, this.invertBuffer);
                RunEndsRaster = this.invertBuffer;
            }

            if (this.rowCounter == 0)
            {
                if (this.encodingType == ImageGear.Formats.IGGroup31dTypes.Group3_2D)
                    this.WriteBits(3, 13);
                else
                    this.WriteBits(3, (byte)(this.bitsLeft + 17));
                this.WriteRunsOneD(RunEndsRaster, length, this.encodingType, false);
            }
            else
            {
                if (this.encodingType == ImageGear.Formats.IGGroup31dTypes.Group3_2D)
                    this.WriteBits(2, 13);
                else
                    this.WriteBits(2, (byte)(this.bitsLeft + 17));
                this.EncodeRow2D(RunEndsRaster, this.referenceLine, length);
            }

            // RunEndsRaster[0] is the element count. Copying keeps referenceLine intact when
            // invertBuffer is overwritten by the next row.
            System.Array.Copy(RunEndsRaster, 0, this.referenceLine, 0, RunEndsRaster[0]);

            this.rowCounter++;
            // With KFactor 2, the counter runs 0, 1, 0, 1, so every other row is 1D.
            if (this.rowCounter == KFactor)
                this.rowCounter = 0;
        }
        #endregion

        #region Attributes

        private const int KFactor = 2;
       
        int rowCounter;
        int rasterLength;
        int stripsRemaining;
        ImageGear.Formats.IGGroup31dTypes encodingType;
        int[] referenceLine;
        #endregion

        #region Methods


        protected void WriteRunsOneD(int[] runEnds, int width, ImageGear.Formats.IGGroup31dTypes type, bool isLastRow)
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
    }
}
