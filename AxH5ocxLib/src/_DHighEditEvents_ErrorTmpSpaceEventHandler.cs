/*
 * Signature of ErrorTmpSpace handlers; setting e.pnSearchBox returns that value to the caller.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_ErrorTmpSpaceEventHandler(object sender, _DHighEditEvents_ErrorTmpSpaceEvent e);
}
