/*
 * Signature of MenuBarCommand handlers; setting e.pnDefault returns that value to the caller.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_MenuBarCommandEventHandler(object sender, _DHighEditEvents_MenuBarCommandEvent e);
}
