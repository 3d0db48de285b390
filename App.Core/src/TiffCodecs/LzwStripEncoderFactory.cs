/*
 * Builds the LZW strip writer used when TIFF pixels are saved, tagged with the LZW codec type.
 */
using System;
using ImageGear.Core;
using ImageGear.Formats;
using App.Core;
using Codecs;
using App.Metadata;

namespace TiffCodecs
{
    internal class LzwStripEncoderFactory : TiffCodec.TileCodecFactory
    {
        #region Creator methods
        /// <summary>
        /// Only the DIB, header and conversion result reach the writer; the stream and row encoder
        /// arguments are dropped here.
        /// </summary>
        public override TiffCodec.TileCodec Create(ImGearDIB dib, TiffCodec.TiffHeader header, EndianStream stream, ConversionResult convInfo, RowEncoder encoder)
        {
            return new LzwStripWriter(dib, header, convInfo);
        }
        #endregion //  Function Create

        #region Accessors

        public override TiffCodec.StripCodecType Type
        {
            get { return TiffCodec.StripCodecType.LZW; }
        }

        #endregion //  Property Type
    }
}
