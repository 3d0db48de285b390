/*
 * Signature of HScroll handlers; the scroll distance is input only.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_HScrollEventHandler(object sender, _DHighEditEvents_HScrollEvent e);
}
