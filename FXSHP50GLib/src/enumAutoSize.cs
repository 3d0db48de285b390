/*
 * Six int-backed constants, numbered from ISIZE_CropImageToControl at 0 to ISIZE_CropImage at 5.
 */
namespace FXSHP50GLib
{
    public enum enumAutoSize
    {
        ISIZE_CropImageToControl,
        ISIZE_ResizeControlToImage,
        ISIZE_ResizeImageToControl,
        ISIZE_TileImage,
        ISIZE_ResizePreserveAspect,
        ISIZE_CropImage
    }
}
