/*
 * Eight int-backed constants, 0 to 7, in the same order as the first eight members of enumTStyle.
 */
namespace FXSHP50GLib
{
    public enum enumShapeTStyle
    {
        STS_Solid,
        STS_HorizontalLine,
        STS_VerticalLine,
        STS_DownwardDiagonal,
        STS_UpwardDiagonal,
        STS_Cross,
        STS_DiagonalCross,
        STS_ComposedImage
    }
}
