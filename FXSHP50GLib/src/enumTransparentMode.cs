/*
 * Four int-backed constants, from TM_Update at 0 through TM_OverlayPlusCapturedImage at 3.
 */
namespace FXSHP50GLib
{
    public enum enumTransparentMode
    {
        TM_Update,
        TM_Overlay,
        TM_UpdatePlusCapturedImage,
        TM_OverlayPlusCapturedImage
    }
}
