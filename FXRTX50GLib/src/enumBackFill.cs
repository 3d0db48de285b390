// enumBackFill of the control family, as the shape control's type library (257) declares it; the AxHost wrapper (224) types its properties with it.
namespace FXRTX50GLib
{
    /// <summary>
    /// BFILL_Screen is 0 and therefore the default for an uninitialized field.
    /// </summary>
    public enum enumBackFill
    {
        BFILL_Screen,
        BFILL_ComposedImage
    }
}
