// enumTextAlignment of the control family, as the shape control's type library (257) declares it; the AxHost wrapper (224) types its properties with it.
namespace FXRTX50GLib
{
    /// <summary>
    /// TXT_Center is 2, after right justify.
    /// </summary>
    public enum enumTextAlignment
    {
        TXT_LeftJustify,
        TXT_RightJustify,
        TXT_Center
    }
}
