/*
 * Compresses one strip or tile of the image as a zlib stream. SaveTile records the column range
 * and plane, then WriteStrip writes a two-byte header, runs the deflate compressor and appends the
 * Adler checksum. The compressor pulls its input through the static OnWrite callback, which
 * reaches this encoder through the transfer struct and calls FillRow to convert one image row into
 * the supplied buffer. currentRow is shared across calls: Reset sets it to zero, AdvanceRow moves
 * it, and SaveTile returns it.
 */
using System;

using App.Core;

using Codecs;

using App.Metadata;

using ImageGear.Core;

namespace TiffCodecs {
internal partial class DeflateStripEncoder : TiffCodec.TileCodec {
 private delegate int RowSource(byte[] buffer, int offset, int count, int tileRow);

 private ImGearDIB targetDib;
 private TiffCodec.TiffHeader stripHeader;
 private int rowsPerBlock;
 private bool planar;
 private int rowBytes;
 private int chunkSize;
 private int writeBlockSize;
 private RowSource fillRow;
 private byte[] rowBuffer;
 private IGByteOrder byteOrder;
 private int xStart;
 private int xCount;
 private int plane;
 private int currentRow;

 private void AdvanceRow(int row, int tileRow) {
  // The base row moves only once the image's rightmost columns are written, so tiles across one
  // band share it. With width 512 and 256-wide, 16-high tiles, only the tile at xStart 256 moves
  // it, on tile row 15, to 16 past the band's start.
  if (xStart + xCount >= targetDib.Width) {
   if (stripHeader.Tiled) {
    // In tiled mode the base row jumps past the last row of a tile; in strip mode it steps each
    // row.
    if (tileRow == rowsPerBlock - 1)
     currentRow = row + 1;
   } else
    ++currentRow;
  }
 }

 private int FillRow(byte[] buffer, int offset, int count, int tileRow) {
  int row = currentRow;
  if (stripHeader.Tiled)
   row += tileRow;
  // Rows past the image's height copy nothing and leave the buffer as it was.
  if (row < targetDib.Height) {
   if (planar)
    TiffCodec.ConvertRowForWrite(stripHeader, targetDib, rowBuffer, row, byteOrder, xStart, xCount, plane);
   else
    TiffCodec.ConvertRowForWrite(stripHeader, targetDib, rowBuffer, row, byteOrder, xStart, xCount);
   Array.Copy(rowBuffer, 0, buffer, offset, rowBuffer.Length);
   AdvanceRow(row, tileRow);
  }
  return currentRow;
 }

 private static int OnWrite(ref DeflateCodec.DeflateBuffer buffer, int tileRow, byte[] data, int offset, int count) {
  AT_TIF_WRITE_TRANSFER_DATA transfer = (AT_TIF_WRITE_TRANSFER_DATA) buffer.lpImgData;
  DeflateStripEncoder saver = transfer.Saver;
  if (buffer != null)
   saver.fillRow(data, offset, count, tileRow);
  return 0;
 }

 private void WriteStrip(EndianStream stream, int unused, ref int headerPosition) {
  EndianStream output = stream;
  int written = 0;
  ushort zlibHeader = 0;
  DeflateCodec.DeflateState state = new DeflateCodec.DeflateState();
  DeflateCodec.Init(ref state, output, DeflateCodec.DFL_MODE_COMPR.DFL_MODE_COMPRESS, 6, (DeflateCodec.DFL_WND_SIZE) 15, 65536, 5);
  AT_TIF_WRITE_TRANSFER_DATA transfer;
  transfer = default(AT_TIF_WRITE_TRANSFER_DATA);
  DeflateCodec.DeflateBuffer buffer = new DeflateCodec.DeflateBuffer();
  transfer.Initialize(stream, this, chunkSize, stripHeader.ConvInfo);
  state.pIntPngMemBuf = buffer;
  state._IOdwb_Init(rowBytes, writeBlockSize, rowsPerBlock, xCount, transfer, new DeflateCodec.WriteCallback(OnWrite), null, 0);
  headerPosition = (int) state.iob.Position;
  // The header value is raised to a multiple of 31, as zlib requires: 30912 leaves a remainder of
  // 5, so 26 is added, giving 30938.
  zlibHeader = 30912;
  zlibHeader += (ushort) (31 - zlibHeader % 31);
  state.IOb_byte_write((byte) (zlibHeader >> 8));
  state.IOb_byte_write((byte) (zlibHeader & 255));
  // Compresses chunkSize bytes, one full block of rows, pulled in through OnWrite.
  DeflateCodec.Compress(ref state, chunkSize, ref written);
  state.IOb_dword_write(state.pIntPngMemBuf.dwAdler);
  DeflateCodec.Close(ref state);
  transfer.Finish();
  state.IOb_write_Custom_set(null, null);
  state.pIntPngMemBuf = null;
 }

 public override int SaveTile(EndianStream stream, int startRow, int xStart, int xCount, int plane) {
  int headerPosition = 0;
  this.xStart = xStart;
  this.xCount = xCount;
  this.plane = plane;
  byteOrder = stream.ByteOrder;
  writeBlockSize = 1000;
  WriteStrip(stream, 0, ref headerPosition);
  return currentRow;
 }

 public DeflateStripEncoder(ImGearDIB dib, TiffCodec.TiffHeader header, RowEncoder encoder, ConversionResult convInfo) {
  targetDib = dib;
  stripHeader = header;
  planar = header.PlanarConfig == TiffCodec.TiffPlanarConfigurations.PLANAR;
  rowsPerBlock = header.Tiled ? header.TileHeight : header.RowsPerStrip;
  int width = header.Tiled ? header.TileWidth : dib.Width;
  // Planar rows hold one sample per pixel: a 256-wide tile of three 8-bit samples gives 768 bytes
  // chunky, 256 planar.
  rowBytes = (width * (planar ? 1 : header.SamplesPerPixel) * header.BitsPerSample[0] + 7) / 8;
  rowBuffer = new byte[rowBytes];
  chunkSize = rowBytes * rowsPerBlock;
  fillRow = FillRow;
 }

 public override void Reset() {
  currentRow = 0;
 }

 private struct AT_TIF_WRITE_TRANSFER_DATA {
  public EndianStream ios_Img;
  public DeflateStripEncoder Saver;
  public int dwChunkSize;
  public ConversionResult convInfo;

  public bool Initialize(EndianStream output, DeflateStripEncoder saver, int chunkSize, ConversionResult info) {
   ios_Img = output;
   Saver = saver;
   dwChunkSize = chunkSize;
   convInfo = info;
   return true;
  }

  public void Finish() { }
 }
}
}
