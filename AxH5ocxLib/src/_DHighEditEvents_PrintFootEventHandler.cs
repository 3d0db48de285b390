/*
 * Signature of PrintFoot handlers; setting e.pnNoInternalPrint returns that value to the caller.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_PrintFootEventHandler(object sender, _DHighEditEvents_PrintFootEvent e);
}
