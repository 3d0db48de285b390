/*
 * Signature of FieldEnd handlers; setting e.pnFieldTyp returns that value to the caller.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_FieldEndEventHandler(object sender, _DHighEditEvents_FieldEndEvent e);
}
