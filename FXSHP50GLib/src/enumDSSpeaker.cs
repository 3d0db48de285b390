/*
 * Two int-backed constants: DSS_Mono is 0 and DSS_Stereo is 1.
 */
namespace FXSHP50GLib
{
    public enum enumDSSpeaker
    {
        DSS_Mono,
        DSS_Stereo
    }
}
