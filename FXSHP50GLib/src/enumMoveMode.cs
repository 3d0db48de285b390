/*
 * Two int-backed constants: MOVE_Automatic is 0 and MOVE_Manual is 1.
 */
namespace FXSHP50GLib
{
    public enum enumMoveMode
    {
        MOVE_Automatic,
        MOVE_Manual
    }
}
