/*
 * Signature of ErrorBlockMark handlers; setting e.pnShowBox returns that value to the caller.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_ErrorBlockMarkEventHandler(object sender, _DHighEditEvents_ErrorBlockMarkEvent e);
}
