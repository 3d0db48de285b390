/*
 * Eight int-backed constants numbered in declaration order, from ICAP_None at 0 to
 * ICAP_AspectToPicture at 7.
 */
namespace FXSHP50GLib
{
    public enum enumCapture
    {
        ICAP_None,
        ICAP_CaptureOnRedraw,
        ICAP_DeleteCapture,
        ICAP_CaptureToPicture,
        ICAP_CaptureOnlyOnRedraw,
        ICAP_ResizeToPicture,
        ICAP_CaptureNow,
        ICAP_AspectToPicture
    }
}
