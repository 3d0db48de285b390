/*
 * Three int-backed constants: TXT_LeftJustify is 0, TXT_RightJustify 1 and TXT_Center 2.
 */
namespace FXSHP50GLib
{
    public enum enumTextAlignment
    {
        TXT_LeftJustify,
        TXT_RightJustify,
        TXT_Center
    }
}
