/*
 * Three int-backed constants, 0 to 2, in the same order as the first three members of
 * enumAutoSize.
 */
namespace FXSHP50GLib
{
    public enum enumVidAutoSize
    {
        VSIZE_CropVideoToControl,
        VSIZE_ResizeControlToVideo,
        VSIZE_ResizeVideoToControl
    }
}
