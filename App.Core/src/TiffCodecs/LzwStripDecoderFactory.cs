/*
 * Chooses the LZW strip reader for a TIFF decode target and reports the LZW strip codec type.
 */
using System;

using ImageGear.Core;
using ImageGear.Formats;
using App.Core;
using Codecs;
using App.Metadata;

namespace TiffCodecs
{
    internal class LzwStripDecoderFactory : TiffCodec.StripCodecFactory
    {
        #region Creator methods

        /// <summary>
        /// Any target that is not an ArrayDIB must be a RunLengthDib, because LzwStripReader casts
        /// its DIB to that type; the decoder argument goes to neither reader.
        /// </summary>
        public override TiffCodec.StripCodec Create(ImGearDIB dib, TiffCodec.TiffHeader header, EndianStream stream, RowDecoder decoder)
        {
            // ArrayDIB targets get the planar-capable reader. Other targets are written row by
            // row.
            if (dib is ArrayDIB)
                return new PlanarLzwStripReader(dib, header, stream);
            else
                return new LzwStripReader(dib, header, stream);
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
