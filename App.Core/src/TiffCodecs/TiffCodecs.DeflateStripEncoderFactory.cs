/*
 * Builds a DeflateStripEncoder for the Deflate type, always passing a new UncompressedRowEncoder
 * in place of the given encoder; the stream is not passed on.
 */
using App.Core;

using Codecs;

using App.Metadata;

using ImageGear.Core;

namespace TiffCodecs {
internal class DeflateStripEncoderFactory : TiffCodec.TileCodecFactory {
 public override TiffCodec.StripCodecType Type {
  get { return TiffCodec.StripCodecType.Deflate; }
 }

 public override TiffCodec.TileCodec Create(ImGearDIB dib, TiffCodec.TiffHeader header, EndianStream stream, ConversionResult convInfo, RowEncoder encoder) {
  return new DeflateStripEncoder(dib, header, new TiffCodec.UncompressedRowEncoder(), convInfo);
 }
}
}
