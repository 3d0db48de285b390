/*
 * Contract with two settable strings, with AssignedNumber held as text, and read-only XML.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iLX
    {
        string AssignedNumber { get; set; }
        string SegmentName { get; set; }
        string XML { get; }
    }
}
