/*
 * Decodes CCITT-coded strips into a bilevel image, choosing the decode call by the header's
 * Group34Type. Fill order and photometric interpretation are fixed for the decoder at
 * construction.
 */
using System;

using App.Core;

using Codecs;

using App.Metadata;

using ImageGear.Core;
using ImageGear.Formats.TIF;

namespace TiffCodecs {
internal class Group34StripDecoder : TiffCodec.StripCodec {
 private ImGearDIB dib;
 private TiffCodec.TiffGroup34Types group34Type;
 private IFaxDecoder decoder;
 private int rowsPerStrip;
 private bool byteAligned;
 private bool eolRequired;

 private IFaxDecoder CreateDecoder(bool reverseFillOrder, bool photoFlag) {
  return new CcittDecoder(reverseFillOrder, photoFlag);
 }

 public override int LoadStrip(EndianStream stream, int startRow, int plane) {
  // Clamps to the rows left: height 100, 32 rows per strip and startRow 96 decode 4 rows and
  // return 100.
  int rows = Math.Min(rowsPerStrip, dib.Height - startRow);
  switch (group34Type) {
   case TiffCodec.TiffGroup34Types.Huffman:
    // Huffman differs from G3 only in the sixth argument, which is true here. Types not listed
    // decode nothing but still report their rows as done.
    decoder.DecodeG31d(stream, 0, dib, rows, startRow, true, byteAligned, eolRequired);
    break;

   case TiffCodec.TiffGroup34Types.G3:
    decoder.DecodeG31d(stream, 0, dib, rows, startRow, false, byteAligned, eolRequired);
    break;

   case TiffCodec.TiffGroup34Types.G3P:
    decoder.DecodeG31d(stream, 0, dib, rows, startRow, false, byteAligned, eolRequired);
    break;

   case TiffCodec.TiffGroup34Types.G32D:
   case TiffCodec.TiffGroup34Types.G32DP:
    decoder.DecodeG32d(stream, 0, dib, rows, startRow);
    break;

   case TiffCodec.TiffGroup34Types.G4:
    decoder.DecodeG4(stream, 0, dib, rows, startRow);
    break;
  }
  return startRow + rows;
 }

 public Group34StripDecoder(ImGearDIB dib, TiffCodec.TiffHeader header) {
  this.dib = dib;
  group34Type = header.Group34Type;
  rowsPerStrip = header.RowsPerStrip;
  byteAligned = false;
  eolRequired = false;
  bool reverseFillOrder = header.FillOrder != TiffCodec.TiffFillOrder.FillOrder1;
  // photoFlag is true for any interpretation other than BLACKZERO.
  bool photoFlag = (header.PhotoInterp != ImGearPhotoInterpretations.BLACKZERO ? 1 : 0) != 0;
  decoder = CreateDecoder(reverseFillOrder, photoFlag);
 }
}
}
