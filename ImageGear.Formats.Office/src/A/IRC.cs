// Written from its callers (part 186): no file of the part holds this enum. It is a Word table row's flags
// (LNC.Flags); UMC tests D (the row holds the start of a vertical merge). No file gives the values: only
// uniqueness matters, so each flag has its own bit.
namespace A
{
    [System.Flags]
    internal enum IRC
    {
        None = 0,
        D = 1
    }
}
