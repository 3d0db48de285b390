/*
 * Seven int-backed constants with FRAME_Picture at 0, so each FRAME_n member has the value n.
 */
namespace FXSHP50GLib
{
    public enum enumFrame
    {
        FRAME_Picture,
        FRAME_1,
        FRAME_2,
        FRAME_3,
        FRAME_4,
        FRAME_5,
        FRAME_6
    }
}
