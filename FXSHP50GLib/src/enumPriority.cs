/*
 * Three int-backed constants; PRIORITY_Normal is 0, PRIORITY_AboveNormal 1 and
 * PRIORITY_BelowNormal 2.
 */
namespace FXSHP50GLib
{
    public enum enumPriority
    {
        PRIORITY_Normal,
        PRIORITY_AboveNormal,
        PRIORITY_BelowNormal
    }
}
