/*
 * Signature of ErrorWriteAccess handlers; setting e.pnShowBox returns that value to the caller.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_ErrorWriteAccessEventHandler(object sender, _DHighEditEvents_ErrorWriteAccessEvent e);
}
