/*
 * Signature of ErrorRTFFile handlers; setting e.pnShowBox returns that value to the caller.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_ErrorRTFFileEventHandler(object sender, _DHighEditEvents_ErrorRTFFileEvent e);
}
