/*
 * Supplies the Deflate strip type and builds a DeflateStripDecoder from the image, header and
 * stream; the row decoder argument is left unused.
 */
using App.Core;

using Codecs;

using App.Metadata;

using ImageGear.Core;

namespace TiffCodecs {
internal class DeflateStripDecoderFactory : TiffCodec.StripCodecFactory {
 public override TiffCodec.StripCodecType Type {
  get { return TiffCodec.StripCodecType.Deflate; }
 }

 public override TiffCodec.StripCodec Create(ImGearDIB dib, TiffCodec.TiffHeader header, EndianStream stream, RowDecoder decoder) {
  return new DeflateStripDecoder(dib, header, stream);
 }
}
}
