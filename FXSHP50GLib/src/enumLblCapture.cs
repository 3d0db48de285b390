/*
 * Six int-backed constants, from COMPOSE_None at 0 through COMPOSE_CaptureNow at 5.
 */
namespace FXSHP50GLib
{
    public enum enumLblCapture
    {
        COMPOSE_None,
        COMPOSE_CaptureOnRedraw,
        COMPOSE_DeleteComposeOrCapture,
        COMPOSE_Compose,
        COMPOSE_ComposeToPicture,
        COMPOSE_CaptureNow
    }
}
