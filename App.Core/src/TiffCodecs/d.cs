/*
 * Decodes LZW-compressed TIFF strips into a DIB. LzwStripReader builds one decoder from the first
 * strip's opening bytes and stores each decoded row as packed runs in a RunLengthDib.
 * PlanarLzwStripReader builds a new decoder at the start of every strip and copies rows, as bytes
 * or as 16-bit values, into the DIB, passing the plane index when the TIFF is planar.
 */
using System;
using App.Metadata;
using System.IO;
using ImageGear.Core;
using ImageGear.Formats;
using App.Core;

namespace TiffCodecs
{
    internal partial class LzwStripReader : TiffCodec.StripCodec
    {
        #region Constructor methods
        public LzwStripReader(ImGearDIB dib, TiffCodec.TiffHeader header, EndianStream Stream)
        {
            this.a = (RunLengthDib)dib;
            kv = header;
            int nextCodeLength = 8;
            bool createStringTable = false;
            Stream.Seek(header.StripOffsets[0], IGSeekOrigin.BEGIN);
            byte tempByte = Stream.ReadByte();
            byte tempByte2 = Stream.ReadByte();

            // The first two strip bytes, taken low byte first and masked to nine bits, decide
            // createStringTable: bytes 0x00 0x01 give 0x100 and set it, while bytes 0x80 0x00 give
            // 0x080 and leave it false.
            if (((tempByte2 << 8 | tempByte) & 0x1FF) == 0x100)
            {
                createStringTable = true;
            }

            // Stepping back two bytes puts the stream at the start of the strip again before
            // decoding.
            Stream.Seek(-2, IGSeekOrigin.CURRENT);
            kw = new LzwDecoder(nextCodeLength, createStringTable);
            kx = header.RowsPerStrip;
            ky = PixelStorage.b(dib.Width);
            this.b = TiffCodec.ComputeUncompressedRowBytes(((ImGearDIB)this.a).BitsPerChannel, ((ImGearDIB)this.a).Width, kv.BitsPerSample[0], kv.SamplesPerPixel, false);
        }
        #endregion

        #region Methods

        public override int LoadStrip(EndianStream stream, int startRow, int plane)
        {
            // numRows is capped at the rows left, so with Height 100, RowsPerStrip 16 and startRow
            // 96 it is 4.
            int numRows = Math.Min(kx, ((ImGearDIB)this.a).Height - startRow);
            byte[] srTemp = kw.Decode(stream, (uint)(this.b * numRows));
            int srTempLen = srTemp.Length;
            int index = 0;
            int numRow = startRow;
            // The loop also stops when the decoded data runs short, which leaves the later rows of
            // the strip unset, yet the return value still advances by numRows.
            for (int x = 0; x < numRows && index + this.b <= srTempLen; x++)
            {
                TiffCodec.InvertAndReverseFillOrder(kv, srTemp, index, this.b);
                PixelStorage.a(srTemp, index, ky, ((ImGearDIB)this.a).Width);
                this.a.RowRuns[numRow] = PixelStorage.PackRow(ky);
                index += this.b;
                numRow++;
            }
            return startRow + numRows;
        }

        #endregion
    }

    internal partial class PlanarLzwStripReader : TiffCodec.StripCodec
    {
        #region Constructor methods
        public PlanarLzwStripReader(ImGearDIB dib, TiffCodec.TiffHeader header, EndianStream Stream)
        {
            this.a = dib;
            kz = header;
            lc = kz.PlanarConfig == TiffCodec.TiffPlanarConfigurations.PLANAR ? true : false;
            lb = header.RowsPerStrip;
            this.b = TiffCodec.ComputeUncompressedRowBytes(this.a.BitsPerChannel, this.a.Width, kz.BitsPerSample[0], kz.SamplesPerPixel, lc);
        }
        #endregion

        #region Methods
        /// <summary>
        /// Reads two bytes at the current position and seeks back, so the caller must already have
        /// placed the stream at the start of the strip; the nine-bit test is the same one
        /// LzwStripReader applies.
        /// </summary>
        private void LoadStringTable(EndianStream input)
        {
            int nextCodeLength = 8;
            bool createStringTable = false;
            byte tempByte = input.ReadByte();
            byte tempByte2 = input.ReadByte();

            if (((tempByte2 << 8 | tempByte) & 0x1FF) == 0x100)
            {
                createStringTable = true;
            }

            input.Seek(-2, IGSeekOrigin.CURRENT);

            la = new LzwDecoder(nextCodeLength, createStringTable);
        }

        public override int LoadStrip(EndianStream stream, int startRow, int plane)
        {
            this.LoadStringTable(stream);
            // Depths above 8 except 12 take the 16-bit path: 16 gives true, while 12 and 8 give
            // false.
            bool bytes16 = this.a.ChannelDepths[0] > 8 && this.a.ChannelDepths[0] != 12;
            int numRows = Math.Min(lb, this.a.Height - startRow);
            // For 16-bit data twice the row bytes are requested for each row, and each row then
            // advances index by this.b * 2.
            byte[] srTemp = la.Decode(stream, (uint)(this.b * numRows * (bytes16 ? 2 : 1)));
            int srTempLen = srTemp.Length;
            int index = 0;
            int numRow = startRow;
            if (bytes16)
            {
                for (int x = 0; x < numRows && index + this.b * 2 <= srTempLen; x++)
                {
                    short[] _16bit = ArrayResizer.a(this.b, srTemp, index, stream.ByteOrder);
                    // Planar data uses the copy that takes the plane index; chunky data uses the
                    // plain copy.
                    if (lc)
                        TiffCodec.CopyDecodedShortsWithOffset(kz, this.a, _16bit, 0, this.b, numRow, stream.ByteOrder, plane);
                    else
                        TiffCodec.CopyDecodedShorts(kz, this.a, _16bit, 0, this.b, numRow, stream.ByteOrder);
                    index += this.b * 2;
                    numRow++;
                }
            }
            else
            {
                for (int x = 0; x < numRows && index + this.b <= srTempLen; x++)
                {
                    if (lc)
                        TiffCodec.CopyDecodedBytesWithOffset(kz, this.a, srTemp, index, this.b, numRow, stream.ByteOrder, plane);
                    else
                        TiffCodec.CopyDecodedBytes(kz, this.a, srTemp, index, this.b, numRow, stream.ByteOrder);
                    index += this.b;
                    numRow++;
                }
            }
            return startRow + numRows;
        }

        #endregion
    }
}
