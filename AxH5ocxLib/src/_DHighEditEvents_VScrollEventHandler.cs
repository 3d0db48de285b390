/*
 * Signature of VScroll handlers; the scroll distance is input only.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_VScrollEventHandler(object sender, _DHighEditEvents_VScrollEvent e);
}
