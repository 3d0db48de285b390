/*
 * Signature of ErrorStart handlers; setting e.pnShowBox returns that value to the caller.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_ErrorStartEventHandler(object sender, _DHighEditEvents_ErrorStartEvent e);
}
