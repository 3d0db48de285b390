/*
 * Signature of Style handlers; the style value is input only.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_StyleEventHandler(object sender, _DHighEditEvents_StyleEvent e);
}
