/*
 * Signature of ErrorLoad handlers; setting e.pnShowBox returns that value to the caller.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_ErrorLoadEventHandler(object sender, _DHighEditEvents_ErrorLoadEvent e);
}
