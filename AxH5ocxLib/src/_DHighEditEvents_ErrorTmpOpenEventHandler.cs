/*
 * Signature of ErrorTmpOpen handlers; setting e.pnShowBox returns that value to the caller.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_ErrorTmpOpenEventHandler(object sender, _DHighEditEvents_ErrorTmpOpenEvent e);
}
