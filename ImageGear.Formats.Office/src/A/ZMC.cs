// Written from its callers (part 186): no file of the part holds this enum. The layout flags of a document
// element (TMC.TextFlags): A is none (the start value), and the others are single bits that the layout
// sets, clears and tests with ME (true when any given bit is set). From the callers: B marks a table row
// that is moved to the copy of the table on the next page, C an overflow deferred to later, D a paragraph
// whose layout stopped at the page end, E a table row that moves whole to the next page instead of being
// split; F and G are set by the run and paragraph layout (ZRC, NNC). The values are new: only their
// uniqueness matters, each a separate bit.
namespace A
{
    using System;

    [Flags]
    internal enum ZMC
    {
        A = 0,
        B = 1,
        C = 2,
        D = 4,
        E = 8,
        F = 16,
        G = 32,
    }
}
