/*
 * Eight int-backed constants numbered 0 to 7; FILL_Solid, not FILL_Transparent, is 0 and so is the
 * default.
 */
namespace FXSHP50GLib
{
    public enum enumFillStyle
    {
        FILL_Solid,
        FILL_Transparent,
        FILL_HorizontalLine,
        FILL_VerticalLine,
        FILL_DownwardDiagonal,
        FILL_UpwardDiagonal,
        FILL_Cross,
        FILL_DiagonalCross
    }
}
