// enumBackStyle of the control family, as the shape control's type library (257) declares it; the AxHost wrapper (224) types its properties with it.
namespace FXRTX50GLib
{
    /// <summary>
    /// Implicit values 0 to 5 must match the COM library, so new members go only at the end.
    /// </summary>
    public enum enumBackStyle
    {
        BACK_Transparent,
        BACK_Opaque,
        BACK_Translucent,
        BACK_Gradient,
        BACK_TranslucentGradient,
        BACK_TileImage
    }
}
