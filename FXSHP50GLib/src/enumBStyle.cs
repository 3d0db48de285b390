/*
 * Seven int-backed constants numbered 0 to 6, with BEVEL_None at 0 and therefore the default.
 */
namespace FXSHP50GLib
{
    public enum enumBStyle
    {
        BEVEL_None,
        BEVEL_Inset,
        BEVEL_Raised,
        BEVEL_InsetGradient,
        BEVEL_RaisedGradient,
        BEVEL_Color_1_2_1,
        BEVEL_Color_2_1_2
    }
}
