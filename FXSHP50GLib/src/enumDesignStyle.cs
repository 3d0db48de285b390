/*
 * Two int-backed constants: DS_Transparent is 0, the default, and DS_Opaque is 1.
 */
namespace FXSHP50GLib
{
    public enum enumDesignStyle
    {
        DS_Transparent,
        DS_Opaque
    }
}
