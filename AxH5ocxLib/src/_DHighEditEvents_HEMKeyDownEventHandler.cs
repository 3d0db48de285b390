/*
 * Signature of HEMKeyDown handlers; setting e.pnNoKey returns that value to the caller.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_HEMKeyDownEventHandler(object sender, _DHighEditEvents_HEMKeyDownEvent e);
}
