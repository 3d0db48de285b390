/*
 * Generic collection contract with MinUse and MaxUse bounds and indexed Item lookup, plus Append
 * and Add, which return bool.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iX12Collection<TX12>
    {
        int MinUse { get; set; }
        int MaxUse { get; set; }
        bool Append();
        TX12 Item(int Index);
        bool Add(TX12 itm);
    }
}
