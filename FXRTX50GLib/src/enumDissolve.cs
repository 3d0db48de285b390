// enumDissolve of the control family, as the shape control's type library (257) declares it; the AxHost wrapper (224) types its properties with it.
namespace FXRTX50GLib
{
    /// <summary>
    /// DM_None is 0; single, double and triple pass are 1, 2 and 3, equal to their pass count.
    /// </summary>
    public enum enumDissolve
    {
        DM_None,
        DM_SinglePass,
        DM_DoublePass,
        DM_TriplePass
    }
}
