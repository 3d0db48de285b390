/*
 * Encodes bilevel rows with a CCITT encoder chosen once in the constructor from the header's
 * Group34Type, fill order and pixel inversion setting. Each SaveTile call codes one strip or tile:
 * it starts the encoder, fetches each row through the header's conversion row fetcher, codes it,
 * and finishes the encoder. Reset does nothing, so no row position carries between calls.
 */
using App.Core;

using Codecs;

using App.Metadata;

using ImageGear.Core;
using ImageGear.Formats;

namespace TiffCodecs {
internal class Group34StripEncoder : TiffCodec.TileCodec {
 private TiffCodec.TiffHeader stripHeader;
 private ImGearDIB targetDib;
 private IFaxEncoder encoder;
 private int rowsPerBlock;
 private int tileWidth;
 private bool tiled;
 private EndianStream output;

 private IFaxEncoder CreateGroup4Encoder(EndianStream stream, bool reverseFillOrder, bool keepPixels, int width) {
  return new Group4Encoder(stream, reverseFillOrder, !keepPixels, width);
 }

 private IFaxEncoder CreateGroup3TwoDEncoder(EndianStream stream, IGGroup31dTypes type, bool reverseFillOrder, bool keepPixels, int width, int stripCount) {
  return new Group3TwoDEncoder(stream, type, reverseFillOrder, !keepPixels, width, stripCount);
 }

 private IFaxEncoder CreateGroup3OneDEncoder(EndianStream stream, bool reverseFillOrder, bool keepPixels, int width, IGGroup31dTypes type, bool eolFlag, bool classFFlag) {
  return new Group3OneDEncoder(stream, reverseFillOrder, !keepPixels, width, type, eolFlag, classFFlag);
 }

 public override void Reset() { }

 // Codes the rows of one strip (or the columns xStart to xStart + xCount of one tile row) from
 // the page's run rows; rows below the image are coded blank. The strip ends with the coding's
 // end codes (the G3 end-of-page sequence for class F only).
 public override int SaveTile(EndianStream stream, int startRow, int xStart, int xCount, int plane) {
  int width = tiled ? tileWidth : targetDib.Width;
  int row = startRow;
  encoder.StartEncoding();
  // Always codes rowsPerBlock rows, so the returned row can pass the image height: height 100 with
  // 32 rows per strip and startRow 96 returns 128.
  for (int i = 0; i < rowsPerBlock; i++, row++) {
   int[] runs = PixelStorage.CreateBlankRow(width);
   if (row < targetDib.Height) {
    ImGearArrayRef raster = stripHeader.ConvInfo.RowFetcher(targetDib, row, stripHeader.ConvInfo);
    int[] source = (int[]) raster.Content;
    // Tiles and column offsets take width pixels starting at xStart; a full-width strip clones the
    // whole row.
    if (tiled || xStart != 0) {
     runs = PixelStorage.b(width);
     PixelStorage.CopyRange(source, xStart, width, runs);
    } else
     runs = PixelStorage.CloneRow(source);
   }
   // The last-row flag is set on the block's last row and on the image's last row.
   encoder.EncodeAndWriteRow(stream, runs, width, i == rowsPerBlock - 1 || row == targetDib.Height - 1);
  }
  encoder.FinishEncoding();
  encoder.FinishEncoding(stripHeader.SaveClassF);
  return row;
 }

 public Group34StripEncoder(ImGearDIB dib, TiffCodec.TiffHeader header, EndianStream stream) {
  stripHeader = header;
  output = stream;
  bool eolFlag;
  bool classFFlag;
  TiffCodec.TiffGroup34Types group34Type = header.Group34Type;
  switch (group34Type) {
   case TiffCodec.TiffGroup34Types.G3:
   case TiffCodec.TiffGroup34Types.G3P:
    eolFlag = true;
    // For G3 and G3P, the class F flag given to the encoder is the opposite of SaveClassF.
    if (header.SaveClassF)
     classFFlag = false;
    else
     classFFlag = true;
    break;

   default:
    eolFlag = false;
    classFFlag = false;
    break;
  }
  bool reverseFillOrder = header.FillOrder != TiffCodec.TiffFillOrder.FillOrder1;
  // The encoder constructors receive !keepPixels, which is the InvertPixelsOnWrite setting itself.
  bool keepPixels = header.InvertPixelsOnWrite != true;
  switch (header.Group34Type) {
   case TiffCodec.TiffGroup34Types.Huffman:
    encoder = CreateGroup3OneDEncoder(output, reverseFillOrder, keepPixels, dib.Width, IGGroup31dTypes.IG_GROUP3_1D, eolFlag, classFFlag);
    break;

   case TiffCodec.TiffGroup34Types.G3:
    encoder = CreateGroup3OneDEncoder(output, reverseFillOrder, keepPixels, dib.Width, IGGroup31dTypes.IG_GROUP3_1D_FILL, eolFlag, classFFlag);
    break;

   case TiffCodec.TiffGroup34Types.G3P:
    encoder = CreateGroup3OneDEncoder(output, reverseFillOrder, keepPixels, dib.Width, IGGroup31dTypes.IG_GROUP3_2D, eolFlag, classFFlag);
    break;

   case TiffCodec.TiffGroup34Types.G4:
    // Only the G4 encoder takes the tile width when tiled; the others take the image width.
    int width = header.Tiled ? header.TileWidth : dib.Width;
    encoder = CreateGroup4Encoder(output, reverseFillOrder, keepPixels, width);
    break;

   case TiffCodec.TiffGroup34Types.G32D:
   case TiffCodec.TiffGroup34Types.G32DP:
    // Class F saves pass -1; otherwise the number of strip offsets is passed.
    int stripCount = -1;
    if (!stripHeader.options.SaveClassF)
     stripCount = header.StripOffsets.Length;
    encoder = CreateGroup3TwoDEncoder(output, IGGroup31dTypes.IG_GROUP32D_MULTIPAGE, reverseFillOrder, keepPixels, dib.Width, stripCount);
    break;
  }
  targetDib = dib;
  tiled = header.Tiled;
  if (tiled)
   rowsPerBlock = header.TileHeight;
  else
   rowsPerBlock = header.RowsPerStrip;
  tileWidth = header.TileWidth;
 }
}
}
