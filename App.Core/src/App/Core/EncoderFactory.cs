/*
 * Implements Codecs.IFaxEncoderFactory by constructing one encoder class per method and passing
 * every argument straight through. Each call returns a fresh instance with its own bit buffer and
 * row state, so encoders are not shared between images. The Group 3 2D encoder also receives a
 * strip count, which decides when it writes its closing patterns. The 1D encoder receives the type
 * and the two flags that shape its per-row markers.
 */
namespace App.Core
{
    using System;
    using App.Metadata;
    using TiffCodecs;

    internal class EncoderFactory : Codecs.IFaxEncoderFactory
    {

        #region IFaxEncoderFactory Members

        public Codecs.IFaxEncoder CreateGroup4Encoder(EndianStream stream, bool bitsReversed,
            bool invertPixels, int RasterLength)
        {
            return new Group4Encoder(stream, bitsReversed, invertPixels, RasterLength);
        }

        public Codecs.IFaxEncoder CreateMMREncoder(EndianStream stream, bool bitsReversed,
            bool invertPixels, int RasterLength)
        {
            return new MmrEncoder(stream, bitsReversed, invertPixels, RasterLength);
        }

        /// <summary>
        /// Here the type comes second; in CreateGroup31DEncoder it follows RasterLength.
        /// </summary>
        public Codecs.IFaxEncoder CreateGroup32DEncoder(EndianStream stream, ImageGear.Formats.IGGroup31dTypes Type,
            bool bitsReversed, bool invertPixels, int RasterLength, int StripCount)
        {
            return new Group3TwoDEncoder(stream, Type, bitsReversed, invertPixels, RasterLength, StripCount);
        }

        public Codecs.IFaxEncoder CreateGroup31DEncoder(EndianStream stream, bool bitsReversed,
            bool invertPixels, int RasterLength, ImageGear.Formats.IGGroup31dTypes type, bool writeFirstEOL,
            bool skipLastEOL)
        {
            return new Group3OneDEncoder(stream, bitsReversed, invertPixels,
                RasterLength, type, writeFirstEOL, skipLastEOL);
        }

        #endregion IFaxEncoderFactory Members

    }
}
