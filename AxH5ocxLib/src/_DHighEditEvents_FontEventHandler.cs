/*
 * Signature of Font handlers; setting e.pnFont returns that value to the caller.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_FontEventHandler(object sender, _DHighEditEvents_FontEvent e);
}
