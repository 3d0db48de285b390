/*
 * Two int-backed constants, VBS_Transparent at 0 and VBS_Opaque at 1, matching the first two
 * values of enumBackStyle.
 */
namespace FXSHP50GLib
{
    public enum enumVidBackStyle
    {
        VBS_Transparent,
        VBS_Opaque
    }
}
