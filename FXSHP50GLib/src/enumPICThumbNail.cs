/*
 * Four int-backed constants, from TNAIL_None at 0 through TNAIL_OneSixtyFourth at 3.
 */
namespace FXSHP50GLib
{
    public enum enumPICThumbNail
    {
        TNAIL_None,
        TNAIL_OneQuarter,
        TNAIL_OneSixteenth,
        TNAIL_OneSixtyFourth
    }
}
