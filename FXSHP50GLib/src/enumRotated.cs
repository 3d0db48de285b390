/*
 * Four int-backed constants; ROTATE_90 is 1, not 90, and ROTATE_270 is 3.
 */
namespace FXSHP50GLib
{
    public enum enumRotated
    {
        ROTATE_None,
        ROTATE_90,
        ROTATE_180,
        ROTATE_270
    }
}
