/*
 * Eight int-backed constants numbered 0 to 7, so a cast to or from enumPalette lands on the member
 * with the matching suffix.
 */
namespace FXSHP50GLib
{
    public enum enumPaletteFXImage
    {
        IPAL_Optimized,
        IPAL_Fixed,
        IPAL_GrayScale,
        IPAL_PaletteFile,
        IPAL_UserDefined,
        IPAL_OptimizedDither,
        IPAL_GrayDither,
        IPAL_PalFileDither
    }
}
