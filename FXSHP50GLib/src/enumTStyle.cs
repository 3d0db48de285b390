/*
 * Nine int-backed constants numbered 0 to 8; TS_Gradient, at 8, has no counterpart in
 * enumShapeTStyle.
 */
namespace FXSHP50GLib
{
    public enum enumTStyle
    {
        TS_Solid,
        TS_HorizontalLine,
        TS_VerticalLine,
        TS_DownwardDiagonal,
        TS_UpwardDiagonal,
        TS_Cross,
        TS_DiagonalCross,
        TS_ComposedImage,
        TS_Gradient
    }
}
