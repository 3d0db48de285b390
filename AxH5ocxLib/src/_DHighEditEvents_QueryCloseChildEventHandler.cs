/*
 * Signature of QueryCloseChild handlers; setting e.pnCloseWindow returns that value to the caller.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_QueryCloseChildEventHandler(object sender, _DHighEditEvents_QueryCloseChildEvent e);
}
