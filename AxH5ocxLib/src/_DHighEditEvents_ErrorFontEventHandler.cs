/*
 * Signature of ErrorFont handlers; setting e.pnShowBox returns that value to the caller.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_ErrorFontEventHandler(object sender, _DHighEditEvents_ErrorFontEvent e);
}
