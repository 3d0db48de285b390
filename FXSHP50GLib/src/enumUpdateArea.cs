/*
 * Two int-backed constants: UPDATE_EntireControl is 0 and UPDATE_UpdateRectangle is 1.
 */
namespace FXSHP50GLib
{
    public enum enumUpdateArea
    {
        UPDATE_EntireControl,
        UPDATE_UpdateRectangle
    }
}
