/*
 * Inflates the zlib-wrapped rows of TIFF strips into an image. The constructor chooses a row
 * copier by the first channel's bit depth and sizes one row buffer. Each LoadStrip call takes the
 * next strip's byte count and reads the two-byte stream header in BeginStrip. It then inflates one
 * buffer per row, applies the header's inversion and fill-order step, and hands the bytes to the
 * copier. stripIndex advances on each call, so strips must be read in order.
 */
using App.Metadata;
using App.Core;

using ImageGear.Core;

namespace TiffCodecs {
internal class DeflateStripDecoder : TiffCodec.StripCodec {
 private delegate void RowCopier(ImGearDIB dib, int row, byte[] data, int plane);

 private TiffCodec.TiffPredictorType predictor;
 private DeflateCodec codec;
 private DeflateCodec.DeflateState state;
 private byte[] rowBuffer;
 private TiffCodec.TiffHeader stripHeader;
 private ImGearDIB targetDib;
 private int rowsPerStrip;
 private int currentStripBytes;
 private EndianStream input;
 private int stripIndex;
 private int rowBytes;
 private bool planar;
 private RowCopier copyRow;

 /// <summary>
 /// Bilevel rows go into the run-length image: the row's bytes become a pixel array, which is
 /// packed and replaces that row's run entry. plane is not used here.
 /// </summary>
 private void CopyBilevelRow(ImGearDIB dib, int row, byte[] data, int plane) {
  RunLengthDib rowDib = (RunLengthDib) dib;
  int[] pixels = PixelStorage.CreateRowBuffer(dib.Width);
  PixelStorage.a(data, 0, pixels, dib.Width);
  rowDib.RowRuns[row] = PixelStorage.PackRow(pixels);
 }

 private void CopyByteRow(ImGearDIB dib, int row, byte[] data, int plane) {
  ArrayDIB planarDib = (ArrayDIB) dib;
  ImGearArrayRef raster = ((ImGearDIB) planarDib).GetRaster(row);
  byte[] content = (byte[]) raster.Content;
  if (planar)
   TiffCodec.CopyDecodedBytesWhole(stripHeader, planarDib, data, row, input.ByteOrder, plane);
  else
   TiffCodec.CopyDecodedBytes(stripHeader, planarDib, data, 0, data.Length, row, input.ByteOrder);
 }

 private void CopyTwelveBitRow(ImGearDIB dib, int row, byte[] data, int plane) {
  ArrayDIB planarDib = (ArrayDIB) dib;
  ImGearArrayRef raster = ((ImGearDIB) planarDib).GetRaster(row);
  short[] content = (short[]) raster.Content;
  if (planar)
   TiffCodec.CopyDecodedBytesWhole(stripHeader, planarDib, data, row, input.ByteOrder, plane);
  else
   TiffCodec.CopyDecodedBytes(stripHeader, planarDib, data, 0, data.Length, row, input.ByteOrder);
 }

 private void CopyWordRow(ImGearDIB dib, int row, byte[] data, int plane) {
  ArrayDIB planarDib = (ArrayDIB) dib;
  ImGearArrayRef raster = ((ImGearDIB) planarDib).GetRaster(row);
  if (planar) {
   short[] words = ArrayResizer.a(data.Length / 2, data, 0, (IGByteOrder) 0);
   TiffCodec.CopyDecodedShortsWithOffset(stripHeader, planarDib, words, 0, data.Length / 2, row, input.ByteOrder, plane);
  } else {
   // Chunky 16-bit rows read each byte pair in native order straight into the raster, starting at
   // the raster's offset.
   short[] content = (short[]) raster.Content;
   for (int i = 0; i < data.Length / 2; ++i)
    content[raster.Offset + i] = ByteConverter.ReadInt16(data, 2 * i, ByteConverter.NativeEndian);
  }
 }

 private void BeginStrip(EndianStream stream, long stripBytes) {
  byte compressionInfo = stream.ReadByte();
  byte flags = stream.ReadByte();
  int windowBits = 0;
  state = new DeflateCodec.DeflateState();
  state.nMode = DeflateCodec.DFL_MODE_COMPR.DFL_MODE_UNCOMPRESSED;
  // Per zlib, the low nibble of the first header byte must be 8 (deflate). Its high nibble plus 8
  // gives the window size in bits, so 0x78 yields 7 + 8 = 15.
  if ((compressionInfo & 15) != 8) {
   ImGearException.ThrowError((ImGearErrorCodes) 15, "Invalid deflate compression.");
  } else {
   windowBits = (compressionInfo >> 4) + 8;
   state.dwChunkBufSize = stripBytes;
  }
  DeflateCodec.Init(ref state, stream, DeflateCodec.DFL_MODE_COMPR.DFL_MODE_UNCOMPRESS, 0, (DeflateCodec.DFL_WND_SIZE) windowBits, 16384, 0);
 }

 private void InflateRow() {
  if (state.nMode != DeflateCodec.DFL_MODE_COMPR.DFL_MODE_UNCOMPRESS)
   ImGearException.ThrowError((ImGearErrorCodes) 15, "Invalid deflate compression mode.");
  // Fills rowBuffer with exactly one row. Inflate reports in available how many output bytes are
  // ready. While that falls short, the ready bytes are read in at offset and inflation resumes,
  // and the final read completes the row.
  long length = rowBuffer.Length;
  long available = 0;
  long offset;
  byte[] buffer = rowBuffer;
  DeflateCodec.Inflate(ref state, length, ref available);
  if (available < length) {
   offset = 0L;
   while (offset + available < length) {
    DeflateCodec.ReadOutput(ref state, buffer, offset, length);
    offset += available;
    if (state.nMode != DeflateCodec.DFL_MODE_COMPR.DFL_MODE_UNCOMPRESS)
     ImGearException.ThrowError((ImGearErrorCodes) 15, "Invalid deflate compression mode.");
    DeflateCodec.Inflate(ref state, length, ref available);
   }
   DeflateCodec.ReadOutput(ref state, buffer, offset, length);
  } else
   DeflateCodec.ReadOutput(ref state, buffer, 0L, length);
 }

 public override int LoadStrip(EndianStream stream, int startRow, int plane) {
  currentStripBytes = stripHeader.StripBytes[stripIndex++];
  BeginStrip(stream, currentStripBytes);
  int row = startRow;
  // Stops after rowsPerStrip rows or at the image's last row. The return value is the next row,
  // e.g. 64 for startRow 32 with 32 rows per strip.
  for (int count = 0; count < rowsPerStrip && row < targetDib.Height; count++, row++) {
   InflateRow();
   TiffCodec.InvertAndReverseFillOrder(stripHeader, rowBuffer, 0, rowBuffer.Length);
   copyRow(targetDib, row, rowBuffer, plane);
  }
  DeflateCodec.Close(ref state);
  return row;
 }

 public DeflateStripDecoder(ImGearDIB dib, TiffCodec.TiffHeader header, EndianStream stream) {
  predictor = TiffCodec.TiffPredictorType.NONE;
  codec = new DeflateCodec();
  stripHeader = header;
  planar = stripHeader.PlanarConfig == TiffCodec.TiffPlanarConfigurations.PLANAR;
  targetDib = dib;
  // Only the first channel's depth picks the copier; depths other than 1, 4, 8, 12 and 16 raise
  // error code 2.
  switch (targetDib.ChannelDepths[0]) {
   case 1:
    copyRow = CopyBilevelRow;
    break;

   case 4:
   case 8:
    copyRow = CopyByteRow;
    break;

   case 12:
    copyRow = CopyTwelveBitRow;
    break;

   case 16:
    copyRow = CopyWordRow;
    break;

   default:
    ImGearException.ThrowError((ImGearErrorCodes) 2, "Not implemented for this bit depth.");
    break;
  }
  rowsPerStrip = header.RowsPerStrip;
  input = stream;
  predictor = header.Predictor;
  rowBytes = MathHelper.CeilDiv(dib.Width * header.SamplesPerPixel * header.BitsPerSample[0], 8);
  // Holds one row's bytes, rounded up. Planar data holds a single channel, so width 100 at 24 bits
  // with 3 channels gives 800 bits (100 bytes), against 300 bytes for chunky data.
  rowBuffer = new byte[stripHeader.Width * targetDib.BitDepth / (header.PlanarConfig == TiffCodec.TiffPlanarConfigurations.PLANAR ? targetDib.ChannelCount : 1) + 7 >> 3];
 }
}
}
