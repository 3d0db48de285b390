/*
 * Signature of HEMSysKeyDown handlers; setting e.pnNoSysKeyDown returns that value to the caller.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_HEMSysKeyDownEventHandler(object sender, _DHighEditEvents_HEMSysKeyDownEvent e);
}
