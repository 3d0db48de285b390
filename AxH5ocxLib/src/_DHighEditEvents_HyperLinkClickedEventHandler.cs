/*
 * Signature of HyperLinkClicked handlers; the hyperlink id is input only.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_HyperLinkClickedEventHandler(object sender, _DHighEditEvents_HyperLinkClickedEvent e);
}
