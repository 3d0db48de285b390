/*
 * Signature of ErrorSearch handlers; setting e.pnShowBox returns that value to the caller.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_ErrorSearchEventHandler(object sender, _DHighEditEvents_ErrorSearchEvent e);
}
