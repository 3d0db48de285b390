/*
 * Signature of ErrorTmpClose handlers; setting e.pnShowBox returns that value to the caller.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_ErrorTmpCloseEventHandler(object sender, _DHighEditEvents_ErrorTmpCloseEvent e);
}
