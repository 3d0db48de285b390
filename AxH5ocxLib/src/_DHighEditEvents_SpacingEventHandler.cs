/*
 * Signature of Spacing handlers; the spacing value is input only.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_SpacingEventHandler(object sender, _DHighEditEvents_SpacingEvent e);
}
