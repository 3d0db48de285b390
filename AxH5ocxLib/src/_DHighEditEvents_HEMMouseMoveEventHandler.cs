/*
 * Signature of HEMMouseMove handlers; the position and key values are input only.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_HEMMouseMoveEventHandler(object sender, _DHighEditEvents_HEMMouseMoveEvent e);
}
