// Written for the build from their callers (NetSource, J2kFormat, JpxFormat, JpmFormat, CodeStream,
// Resolution, Subband): the tag and format identifiers and the two Kakadu geometry structures that
// the files use and no part declares.
using System;

namespace ImageGear.Formats.JPEG2K
{
    /// <summary>
    /// The metadata item id that the native decoder hands to NetSource's metadata callback; the
    /// native side chooses the values.
    /// </summary>
    internal enum ImGearJP2TagIDs
    {
    }

    /// <summary>
    /// Tags of the leaves that JpxFormat adds and reads. cCompression and cFiltering take the
    /// values of J2kFormat's TagBrat and TagBpcc, the leaves that J2kFormat records the same way
    /// (compression LOSSY, filtering 0); cKey and cValue only need to differ from the others (new
    /// values).
    /// </summary>
    internal enum ImGearJPXTagIDs
    {
        cCompression = 1002,
        cFiltering = 1005,
        cKey = 1007,
        cValue = 1008
    }

    /// <summary>
    /// The pixel layouts JpxFormat saves; only uniqueness matters (new values).
    /// </summary>
    internal enum IGJPXFormatIDs
    {
        I_1,
        I_4,
        I_8,
        Gy_8,
        Gy_16,
        RGB_24,
        CMYK_32
    }

    /// <summary>
    /// The pixel layouts JpmFormat saves; only uniqueness matters (new values).
    /// </summary>
    internal enum IGMJ2FormatIDs
    {
        I_1,
        I_4,
        I_8,
        Gy_8,
        Gy_16,
        RGB_24,
        CMYK_32
    }

    /// <summary>
    /// kdu_coords: a point (or an extent) of the codestream grid.
    /// </summary>
    internal struct KduCoords
    {
        public Int32 x;
        public Int32 y;
    }

    /// <summary>
    /// kdu_dims: a rectangle of the codestream grid, its position and its size.
    /// </summary>
    internal struct KduDims
    {
        public KduCoords pos;
        public KduCoords size;
    }
}
