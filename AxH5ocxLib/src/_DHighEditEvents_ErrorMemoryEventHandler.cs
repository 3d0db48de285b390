/*
 * Signature of ErrorMemory handlers; setting e.pnShowBox returns that value to the caller.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_ErrorMemoryEventHandler(object sender, _DHighEditEvents_ErrorMemoryEvent e);
}
