/*
 * Packs variable-length bit codes, most significant bit first, into one pending byte and writes
 * each full byte to an EndianStream, passing it through ByteTranslation.a when bitsReversed is
 * set. Subclasses call ResetBuffer first, then WriteBits, WriteRunLength and EncodeRow2D for each
 * row, and AlignOutput or FlushPartialByte to emit a partly filled byte. EncodeRow2D codes a row
 * of change positions against the previous row, choosing pass, vertical or horizontal mode as in
 * CCITT T.6. All of this shares pendingByte and bitsLeft.
 */
using App.Metadata;
namespace App.Core
{
    internal abstract class BilevelEncoderBase : Codecs.IFaxEncoder
    {
        #region Constructor
        public BilevelEncoderBase(EndianStream stream, bool bitsReversed, bool invertPixels, int RasterLength)
        {
            this.outputStream = stream;
            this.bitsReversed = bitsReversed;
            this.invertPixels = invertPixels;
            // invertBuffer exists only when invertPixels is set. Subclasses fill it through
            // CcittDecoder.AdjustLeadingZero and encode from it in place of the caller's row.
            this.invertBuffer = (this.invertPixels) ? App.Metadata.PixelStorage.b(RasterLength) : null;
        }
        #endregion

        #region Methods

        protected void ResetBuffer()
        {
            this.pendingByte = 0;
            this.bitsLeft = 8;
        }

        /// <summary>
        /// Clears pendingByte but leaves bitsLeft alone, so every caller resets bitsLeft itself
        /// after a flush.
        /// </summary>
        protected void FlushByte()
        {
            if (this.bitsReversed)
                this.outputStream.WriteByteValue(App.Metadata.ByteTranslation.a[this.pendingByte]);
            else
                this.outputStream.WriteByteValue(this.pendingByte);

            this.pendingByte = 0;
        }

        /// <summary>
        /// Writes the byte only if a bit went into it. Unlike AlignOutput, it does not restore
        /// bitsLeft to 8. The encoders call it as their last write, and ResetBuffer in
        /// StartEncoding sets the count again.
        /// </summary>
        protected void FlushPartialByte()
        {
            if (this.bitsLeft < 8)
                this.FlushByte();
        }

        /// <summary>
        /// Both arrays hold change positions from index 1 on and end with an entry equal to width.
        /// a0 is the current position, a1 is the next coding change, and b1 and b2 are the next two
        /// reference changes. Each loop pass writes one mode code and moves a0. The method returns
        /// only when a0 equals width.
        /// </summary>
        protected void EncodeRow2D(int[] codingLine, int[] referenceLine, int width)
        {
            int a0 = 0;
            int a1 = codingLine[1];
            int a2, refIndex, b1Index, codingIndex;
            int b1 = referenceLine[1];
            int b2 = referenceLine[2];
            refIndex = b1Index = codingIndex = 1;
            while (true)
            {
                if (b2 >= a1)
                {
                    int delta = b1 - a1;
                    // If b1 is more than 3 away from a1, horizontal mode is used: a code from
                    // Placeholder.jp, then the runs a0→a1 and a1→a2.
                    if (delta < -3 || delta > 3)
                    {
                        a2 = codingLine[codingIndex + 1];
                        this.WriteBits((byte)Placeholder.jp[1], (byte)Placeholder.jp[0]);
                        // A run ending at an odd index uses Placeholder.f and the other run uses
                        // Placeholder.g, matching the 1D loops, where the run ending at runEnds[1]
                        // uses f.
                        if (codingIndex % 2 != 0)
                        {
                            this.WriteRunLength(a1 - a0, Placeholder.f);
                            this.WriteRunLength(a2 - a1, Placeholder.g);
                        }
                        else
                        {
                            this.WriteRunLength(a1 - a0, Placeholder.g);
                            this.WriteRunLength(a2 - a1, Placeholder.f);
                        }
                        a0 = a2;
                        if (a0 == width)
                            return;
                        codingIndex += 2;
                        a1 = codingLine[codingIndex];
                    }
                    else
                    {
                        // Vertical mode: delta −3..3 maps to rows 0..6 of Placeholder.e, so b1 =
                        // 10 and a1 = 12 give delta −2 and row 1.
                        this.WriteBits((byte)Placeholder.e[delta + 3, 1], (byte)Placeholder.e[delta + 3, 0]);
                        a0 = a1;
                        if (a0 == width)
                            return;
                        a1 = codingLine[++codingIndex];
                    }
                    // Skips reference changes at or left of a0. The parity step keeps b1Index at
                    // the same parity as codingIndex. For example, refIndex 4 and codingIndex 3
                    // differ by an odd amount, which gives b1Index 5.
                    while (referenceLine[refIndex] <= a0)
                        refIndex++;
                    if ((refIndex - codingIndex) % 2 != 0)
                        b1Index = refIndex + 1;
                    else
                        b1Index = refIndex;
                }
                else
                {
                    // Pass mode: a0 jumps to b2 while a1 stays put, and b1Index moves on two
                    // entries to the next pair of the same parity.
                    this.WriteBits((byte)Placeholder.d[1], (byte)Placeholder.d[0]);
                    a0 = b2;
                    if (a0 == width)
                        return;
                    refIndex = b1Index = b1Index + 2;
                }
                b1 = referenceLine[b1Index];
                b2 = referenceLine[b1Index + 1];
            }
        }

        /// <summary>
        /// Reads column 0 of codeTable as the bit count and column 1 as the code. For runs of 2624
        /// or more, row 103 is written repeatedly, each time subtracting its column 2. A remainder
        /// of 64 or more uses row 63 + runLength/64, so 200 uses row 66. What is left then indexes
        /// the table directly.
        /// </summary>
        protected void WriteRunLength(int runLength, short[,] codeTable)
        {
            int index;
            while (runLength >= 2624)
            {
                index = 103;
                this.WriteBits((byte)codeTable[index, 1], (byte)codeTable[index, 0]);
                runLength -= codeTable[index, 2];
            }
            if (runLength >= 64)
            {
                index = 63 + (runLength >> 6);
                this.WriteBits((byte)codeTable[index, 1], (byte)codeTable[index, 0]);
                runLength -= codeTable[index, 2];
            }
            index = runLength;
            this.WriteBits((byte)codeTable[index, 1], (byte)codeTable[index, 0]);
        }

        /// <summary>
        /// Counts above 8 become bitCount − 8 zero bits followed by the 8-bit code, so WriteBits(1,
        /// 12) gives eleven zeros and a one. Zero bits only move bitsLeft or flush, since a flushed
        /// byte is already 0.
        /// </summary>
        protected void WriteBits(byte code, byte bitCount)
        {
            byte zeroBits;
            if (bitCount <= 8)
                zeroBits = 0;
            else
            {
                zeroBits = (byte)(bitCount - 8);
                bitCount = 8;
            }
            while (zeroBits > 0)
            {
                if (zeroBits < this.bitsLeft)
                {
                    this.bitsLeft -= zeroBits;
                    break;
                }
                else
                {
                    zeroBits -= this.bitsLeft;
                    this.FlushByte();
                    this.bitsLeft = 8;
                }
            }
            // With bitsLeft 3, the 5-bit code 10110 puts 101 into the current byte and flushes it.
            // The remaining 10 then starts the next byte, leaving bitsLeft at 6.
            if (bitCount < this.bitsLeft)
            {
                this.pendingByte |= (byte)(code << (this.bitsLeft - bitCount));
                this.bitsLeft -= bitCount;
            }
            else
            {
                this.pendingByte |= (byte)(code >> (bitCount - this.bitsLeft));
                bitCount -= this.bitsLeft;
                this.FlushByte();
                this.bitsLeft = (byte)(8 - bitCount);
                this.pendingByte |= (byte)(code << this.bitsLeft);
            }
        }

        protected void AlignOutput()
        {
            if (this.bitsLeft < 8)
            {
                this.FlushByte();
                this.bitsLeft = 8;
            }
        }
        #endregion

        protected bool bitsReversed;
        protected bool invertPixels;
        protected EndianStream outputStream;
        protected byte pendingByte;
        /// <summary>
        /// Free low-order bits in pendingByte; this is 1..8 after ResetBuffer, and 8 means nothing
        /// is pending.
        /// </summary>
        protected byte bitsLeft;
        protected int[] invertBuffer;
        /// <summary>
        /// A concrete encoder runs StartEncoding, then EncodeAndWriteRow for each row, then the
        /// FinishEncoding overload it implements; its other overload is empty.
        /// </summary>
        public abstract void StartEncoding();
        public abstract void FinishEncoding(bool writeRTC);
        public abstract void FinishEncoding();
        public abstract void EncodeAndWriteRow(EndianStream stream, int[] RunEndsRaster, int length, bool isLastRowInStrip);
    }
}
