/*
 * Signature of PrintHead handlers; setting e.pnNoInternalPrint returns that value to the caller.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_PrintHeadEventHandler(object sender, _DHighEditEvents_PrintHeadEvent e);
}
