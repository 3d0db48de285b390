/*
 * Two int-backed constants: VPAL_VideoPalette is 0 and VPAL_SystemPalette is 1.
 */
namespace FXSHP50GLib
{
    public enum enumVideoPalette
    {
        VPAL_VideoPalette,
        VPAL_SystemPalette
    }
}
