/*
 * Signature of FieldSelect handlers; setting e.pnFieldTyp returns that value to the caller.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_FieldSelectEventHandler(object sender, _DHighEditEvents_FieldSelectEvent e);
}
