// enumForeStyle of the control family, as the shape control's type library (257) declares it; the AxHost wrapper (224) types its properties with it.
namespace FXRTX50GLib
{
    /// <summary>
    /// Here FS_Transparent is 3, not 0; FS_Solid is the default.
    /// </summary>
    public enum enumForeStyle
    {
        FS_Solid,
        FS_Translucent,
        FS_Gradient,
        FS_Transparent,
        FS_TileImage
    }
}
