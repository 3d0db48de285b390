/*
 * Six int-backed constants; STYLE_Transparent is 0, so it is the default value.
 */
namespace FXSHP50GLib
{
    public enum enumBorderStyle
    {
        STYLE_Transparent,
        STYLE_Solid,
        STYLE_Dash,
        STYLE_Dot,
        STYLE_DashDot,
        STYLE_DashDotDot
    }
}
