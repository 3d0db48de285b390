// enumLblCapture of the control family, as the shape control's type library (257) declares it; the AxHost wrapper (224) types its properties with it.
namespace FXRTX50GLib
{
    /// <summary>
    /// COMPOSE_None is 0; values 1 to 5 by position.
    /// </summary>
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
