/*
 * Signature of ButtonUp handlers; the position and key values are input only.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_ButtonUpEventHandler(object sender, _DHighEditEvents_ButtonUpEvent e);
}
