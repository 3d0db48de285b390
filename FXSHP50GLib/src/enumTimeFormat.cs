/*
 * Two int-backed constants: TIME_Frames is 0 and TIME_Milliseconds is 1.
 */
namespace FXSHP50GLib
{
    public enum enumTimeFormat
    {
        TIME_Frames,
        TIME_Milliseconds
    }
}
