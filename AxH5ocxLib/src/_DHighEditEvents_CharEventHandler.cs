/*
 * Signature of Char handlers; setting e.pnNoChar returns that value to the caller.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_CharEventHandler(object sender, _DHighEditEvents_CharEvent e);
}
