/*
 * Three int-backed constants: CAP_None is 0, CAP_CaptureImage 1 and CAP_DeleteCapture 2.
 */
namespace FXSHP50GLib
{
    public enum enumCapture2
    {
        CAP_None,
        CAP_CaptureImage,
        CAP_DeleteCapture
    }
}
