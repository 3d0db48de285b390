// Written from its callers (part 186): no file of the part holds this class. It is one numbering counter of
// a PowerPoint text body (HQC keeps them by level and clears them for each body; YPC.ND is handed them).
// Its members are read only inside YPC's layout, which is not in the files.
namespace A
{
    internal class VVC
    {
    }
}
