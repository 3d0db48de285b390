/*
 * Contracts for 999 loop 2000 and the loops nested in it: 2000 holds a repeatable 2100 collection,
 * which in turn holds a repeatable 2110 collection.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_999_2000
    {
        AK2 AK2 { get; set; }
        X12Collection<LOOP_999_2100> LOOP_2100 { get; set; }
        IK5 IK5 { get; set; }
        string XML { get; }
    }
    public interface iLOOP_999_2100
    {
        IK3 IK3 { get; set; }
        /// <summary>
        /// CTX1 is a collection, while CTX2 holds a single CTX.
        /// </summary>
        X12Collection<CTX> CTX1 { get; set; }
        CTX CTX2 { get; set; }
        X12Collection<LOOP_999_2110> LOOP_2110 { get; set; }
        string XML { get; }
    }
    public interface iLOOP_999_2110
    {
        IK4 IK4 { get; set; }
        CTX CTX { get; set; }
        string XML { get; }
    }
}
