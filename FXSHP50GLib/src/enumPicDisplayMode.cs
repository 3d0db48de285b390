/*
 * Three int-backed constants: DISPLAY_TrueColor is 0, DISPLAY_PaletteColor 1 and DISPLAY_VGAColor
 * 2.
 */
namespace FXSHP50GLib
{
    public enum enumPicDisplayMode
    {
        DISPLAY_TrueColor,
        DISPLAY_PaletteColor,
        DISPLAY_VGAColor
    }
}
