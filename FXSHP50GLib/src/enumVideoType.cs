/*
 * Three int-backed constants: VTYPE_AVI is 0, VTYPE_QuickTime 1 and VTYPE_UserDefined 2.
 */
namespace FXSHP50GLib
{
    public enum enumVideoType
    {
        VTYPE_AVI,
        VTYPE_QuickTime,
        VTYPE_UserDefined
    }
}
