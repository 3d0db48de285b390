/*
 * Four int-backed constants numbered 0 to 3, with DM_None at 0.
 */
namespace FXSHP50GLib
{
    public enum enumDissolve
    {
        DM_None,
        DM_SinglePass,
        DM_DoublePass,
        DM_TriplePass
    }
}
