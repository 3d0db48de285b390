/*
 * Four ADT event type names, valued 0 to 3 in the order declared; PixV2Model.AdtType uses this
 * enum.
 */
namespace GalraNo.Hie.Gateway.Administration.Models.PixModel
{
    public enum AdtEventTypeModel
    {
        A28,
        A31,
        A04,
        A08
    }
}
