/*
 * Signature of Align handlers, taking sender and _DHighEditEvents_AlignEvent data.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_AlignEventHandler(object sender, _DHighEditEvents_AlignEvent e);
}
