// Written from its callers (part 186): no file of the part holds this enum. It names which of a master's
// text styles a shape takes (HQC: D for a plain shape, the default paragraph styles; F for the two title
// placeholders; G for every other placeholder, the body styles), passed to the colour map's CTC.P. No file
// gives the values; only their being distinct matters, so they are numbered here.
namespace A
{
    internal enum BTC
    {
        D = 0,
        F = 1,
        G = 2
    }
}
