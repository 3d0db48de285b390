/*
 * Four int-backed constants, from DITHER_None at 0 through DITHER_IMPACJ_Fast at 3.
 */
namespace FXSHP50GLib
{
    public enum enumDithered
    {
        DITHER_None,
        DITHER_FloydSteinberg,
        DITHER_Ordered,
        DITHER_IMPACJ_Fast
    }
}
