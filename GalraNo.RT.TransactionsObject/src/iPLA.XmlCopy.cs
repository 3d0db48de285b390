/*
 * Contract of five settable strings plus read-only XML; DateEffective and TimeEffective are kept
 * as separate text values.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iPLA
    {
        string ActionCode { get; set; }
        string EntityIdentifierCode { get; set; }
        string DateEffective { get; set; }
        string TimeEffective { get; set; }
        string MaintenanceReasonCode { get; set; }
        string XML { get; }
    }
}
