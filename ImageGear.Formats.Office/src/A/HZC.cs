// Written from its caller (part 186, TRC in DXRC.cs): no file of the part holds this class. It holds the
// look-up table of a guide formula's operators (operator name to case number), which TRC fills on its first
// use and then reads.
namespace A
{
    using System.Collections.Generic;

    internal static class HZC
    {
        internal static Dictionary<string, int> U;
    }
}
