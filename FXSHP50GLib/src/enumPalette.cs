/*
 * Eight int-backed constants numbered 0 to 7, listed in the same order as the members of
 * enumPaletteFXImage.
 */
namespace FXSHP50GLib
{
    public enum enumPalette
    {
        PAL_Optimized,
        PAL_Fixed,
        PAL_GrayScale,
        PAL_PaletteFile,
        PAL_UserDefined,
        PAL_OptimizedDither,
        PAL_GrayDither,
        PAL_PalFileDither
    }
}
