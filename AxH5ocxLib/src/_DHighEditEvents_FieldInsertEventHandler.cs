/*
 * Signature of FieldInsert handlers; setting e.pnFieldTyp returns that value to the caller.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_FieldInsertEventHandler(object sender, _DHighEditEvents_FieldInsertEvent e);
}
