/*
 * Ten int-backed constants numbered in declaration order, with CM_None at 0 and CM_KeyOrMouseMove
 * at 9.
 */
namespace FXSHP50GLib
{
    public enum enumCancelMode
    {
        CM_None,
        CM_EscKey,
        CM_EnterKey,
        CM_SpaceKey,
        CM_KeyPress,
        CM_MouseLeft,
        CM_MouseRight,
        CM_MouseMove,
        CM_KeyOrButtom,
        CM_KeyOrMouseMove
    }
}
