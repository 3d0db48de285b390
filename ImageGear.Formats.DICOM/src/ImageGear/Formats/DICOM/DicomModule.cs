// Written from their callers in ImGearDICOM.cs: the module's format factory, its start-up, the
// font metrics used to place presentation-state text, and the bit helper of the display LUT.
using System;
using A;
using ImageGear.Core;

namespace ImageGear.Formats.DICOM
{
    /// <summary>
    /// Makes the DICOM format object that ImGearDICOM.CreateDICOMFormat hands out.
    /// </summary>
    internal static class ImGearDICOMFormat
    {
        internal static IImGearFormat Create()
        {
            return new EAC();
        }
    }

    /// <summary>
    /// The module's version, the core's. No file shows more of the module's start-up than the
    /// call of Init, so Init sets nothing up.
    /// </summary>
    internal static class ImGearDICOMVersion
    {
        internal const int Major = ImGearVersion.Major;
        internal const int Minor = ImGearVersion.Minor;

        internal static void Init()
        {
        }
    }

    /// <summary>
    /// Font metrics for presentation-state text: the resolution assumed where the image gives none
    /// (dots per inch) and the scale between image units and text units.
    /// </summary>
    internal static class ARTFontMetrics
    {
        internal const float Resolution = 96f;
        internal const float Scale = 1f;

        /// <summary>
        /// The font size, in points, of text whose lines are the given number of pixels high.
        /// </summary>
        internal static float CalculateFontSize(string fontName, float pixelHeight, float resolution, float scale)
        {
            return pixelHeight * scale * 72f / resolution;
        }

        /// <summary>
        /// The length of one character of the font, in pixels: the font's em width at the
        /// resolution, in image units.
        /// </summary>
        internal static float CalculateCPL(string fontName, float fontSize, float resolution, float scale)
        {
            return fontSize * resolution / 72f / scale;
        }
    }

    /// <summary>
    /// Bit helpers of the display LUT.
    /// </summary>
    internal static class BitShift
    {
        /// <summary>
        /// The largest value of the given number of bits (all bits set).
        /// </summary>
        internal static uint IG_SH_BIT(int bits)
        {
            return (uint)((1L << bits) - 1);
        }
    }
}
