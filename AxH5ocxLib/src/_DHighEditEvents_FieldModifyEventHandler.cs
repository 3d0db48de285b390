/*
 * Signature of FieldModify handlers; the field type is input only.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_FieldModifyEventHandler(object sender, _DHighEditEvents_FieldModifyEvent e);
}
