// enumDesignStyle of the control family, as the shape control's type library (257) declares it; the AxHost wrapper (224) types its properties with it.
namespace FXRTX50GLib
{
    /// <summary>
    /// DS_Transparent is 0, the default.
    /// </summary>
    public enum enumDesignStyle
    {
        DS_Transparent,
        DS_Opaque
    }
}
