/*
 * Five int-backed constants; FS_Solid is 0 and FS_TileImage is 4.
 */
namespace FXSHP50GLib
{
    public enum enumForeStyle
    {
        FS_Solid,
        FS_Translucent,
        FS_Gradient,
        FS_Transparent,
        FS_TileImage
    }
}
