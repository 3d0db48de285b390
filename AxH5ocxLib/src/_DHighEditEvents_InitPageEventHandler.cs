/*
 * Signature of InitPage handlers; setting e.pnAdjust returns that value to the caller.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_InitPageEventHandler(object sender, _DHighEditEvents_InitPageEvent e);
}
