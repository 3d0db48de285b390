/*
 * Signature of LowMemory handlers; setting e.pnShowBox returns that value to the caller.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_LowMemoryEventHandler(object sender, _DHighEditEvents_LowMemoryEvent e);
}
