// enumTStyle of the control family, as the shape control's type library (257) declares it; the AxHost wrapper (224) types its properties with it.
namespace FXRTX50GLib
{
    /// <summary>
    /// TS_Gradient is 8, one past enumShapeTStyle's range.
    /// </summary>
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
