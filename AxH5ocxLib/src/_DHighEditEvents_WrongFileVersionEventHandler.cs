/*
 * Signature of WrongFileVersion handlers; setting e.pnShowBox returns that value to the caller.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_WrongFileVersionEventHandler(object sender, _DHighEditEvents_WrongFileVersionEvent e);
}
