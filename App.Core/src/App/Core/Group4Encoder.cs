/*
 * Codes every row 2D against the previous one. StartEncoding prepares referenceLine through
 * PixelConverter.b before the first row, and each coded row is then copied into it. FinishEncoding
 * writes two patterns of eleven zeros and a one, then flushes the partial byte.
 */
using App.Metadata;
namespace App.Core
{
    internal class Group4Encoder : BilevelEncoderBase
    {
        #region Constructor
        public Group4Encoder(EndianStream stream, bool bitsReversed, bool invertPixels, int RasterLength)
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
        }

        public override void FinishEncoding()
        {
            this.WriteBits(1, 12);
            this.WriteBits(1, 12);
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

            this.EncodeRow2D(RunEndsRaster, this.referenceLine, length);
            // A copy is needed because invertBuffer is overwritten by the next row.
            System.Array.Copy(RunEndsRaster, 0, referenceLine, 0, RunEndsRaster[0]); //memcpy
        }
        #endregion

        #region Attributes

        int[] referenceLine;

        int rasterLength;
        #endregion
    }
}
