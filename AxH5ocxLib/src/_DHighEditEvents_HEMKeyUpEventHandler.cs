/*
 * Signature of HEMKeyUp handlers; setting e.pnNoKey returns that value to the caller.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_HEMKeyUpEventHandler(object sender, _DHighEditEvents_HEMKeyUpEvent e);
}
