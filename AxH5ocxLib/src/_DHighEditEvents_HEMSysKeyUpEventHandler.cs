/*
 * Signature of HEMSysKeyUp handlers; setting e.pnNoSysKey returns that value to the caller.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_HEMSysKeyUpEventHandler(object sender, _DHighEditEvents_HEMSysKeyUpEvent e);
}
