/*
 * Signature of DisplayFlags handlers, taking sender and _DHighEditEvents_DisplayFlagsEvent data.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_DisplayFlagsEventHandler(object sender, _DHighEditEvents_DisplayFlagsEvent e);
}
