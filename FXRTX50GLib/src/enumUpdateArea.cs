// enumUpdateArea of the control family, as the shape control's type library (257) declares it; the AxHost wrapper (224) types its properties with it.
namespace FXRTX50GLib
{
    /// <summary>
    /// UPDATE_EntireControl is 0.
    /// </summary>
    public enum enumUpdateArea
    {
        UPDATE_EntireControl,
        UPDATE_UpdateRectangle
    }
}
