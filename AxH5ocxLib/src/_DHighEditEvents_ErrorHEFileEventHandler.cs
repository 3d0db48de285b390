/*
 * Signature of ErrorHEFile handlers; setting e.pnShowBox returns that value to the caller.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_ErrorHEFileEventHandler(object sender, _DHighEditEvents_ErrorHEFileEvent e);
}
