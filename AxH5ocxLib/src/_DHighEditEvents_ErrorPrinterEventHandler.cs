/*
 * Signature of ErrorPrinter handlers; setting e.pnShowBox returns that value to the caller.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_ErrorPrinterEventHandler(object sender, _DHighEditEvents_ErrorPrinterEvent e);
}
