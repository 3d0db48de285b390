/*
 * Two int-backed constants: SS_None is 0 and SS_DropShadow is 1.
 */
namespace FXSHP50GLib
{
    public enum enumShadowStyle
    {
        SS_None,
        SS_DropShadow
    }
}
