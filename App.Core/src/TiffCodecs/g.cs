/*
 * Two factories for the Group34 strip codec. One creates a Group34StripDecoder and the other a
 * Group34StripEncoder, and both report the Group34 codec type.
 */
using System;
using ImageGear.Core;
using ImageGear.Formats;
using App.Core;
using Codecs;
using App.Metadata;

namespace TiffCodecs
{
    internal class Group34StripDecoderFactory : TiffCodec.StripCodecFactory
    {
        #region Creator methods
        /// <summary>
        /// The stream and row decoder are not passed on; the decoder gets only the DIB and the
        /// header.
        /// </summary>
        public override TiffCodec.StripCodec Create(ImGearDIB dib, TiffCodec.TiffHeader header, EndianStream stream, RowDecoder decoder)
        {

            return new Group34StripDecoder(dib, header);

        }

        #endregion //  Function Create

        #region Accessors

        public override TiffCodec.StripCodecType Type
        {
            get { return TiffCodec.StripCodecType.Group34; }
        }
        #endregion //  Property Type
    }

    internal class Group34StripEncoderFactory : TiffCodec.TileCodecFactory
    {
        #region Creator methods
        /// <summary>
        /// Unlike the decoder factory, this one passes the stream to the encoder, while the
        /// conversion result and row encoder are dropped.
        /// </summary>
        public override TiffCodec.TileCodec Create(ImGearDIB dib, TiffCodec.TiffHeader header, EndianStream stream, ConversionResult convInfo, RowEncoder encoder)
        {
            return new Group34StripEncoder(dib, header, stream);
        }
        #endregion //  Function Create

        #region Accessors
        public override TiffCodec.StripCodecType Type
        {
            get { return TiffCodec.StripCodecType.Group34; }
        }
        #endregion //  Property Type
    }
}
