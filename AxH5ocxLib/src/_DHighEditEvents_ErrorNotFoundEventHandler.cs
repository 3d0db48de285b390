/*
 * Signature of ErrorNotFound handlers; setting e.pnShowBox returns that value to the caller.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_ErrorNotFoundEventHandler(object sender, _DHighEditEvents_ErrorNotFoundEvent e);
}
