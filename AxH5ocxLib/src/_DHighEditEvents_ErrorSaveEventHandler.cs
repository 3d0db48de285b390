/*
 * Signature of ErrorSave handlers; setting e.pnShowBox returns that value to the caller.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_ErrorSaveEventHandler(object sender, _DHighEditEvents_ErrorSaveEvent e);
}
