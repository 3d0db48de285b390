/*
 * Signature of FontSize handlers; setting e.pnFontSize returns that value to the caller.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_FontSizeEventHandler(object sender, _DHighEditEvents_FontSizeEvent e);
}
