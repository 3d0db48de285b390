/*
 * Signature of ButtonDown handlers; the position and key values are input only.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_ButtonDownEventHandler(object sender, _DHighEditEvents_ButtonDownEvent e);
}
