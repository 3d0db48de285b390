// Written from its callers (part 186): no file of the part holds this class. The sheet formatter NTC
// builds a cell's tab indent from GTC.ITC repeated once per tab level and measures it "as that many tab
// characters" (NTC's own comment), so ITC is the tab character.
namespace A
{
    internal static class GTC
    {
        public const string ITC = "\t";
    }
}
