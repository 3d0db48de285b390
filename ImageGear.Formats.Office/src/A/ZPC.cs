// Written from its callers (part 186): no file of the part holds this enum. A workbook's base-date
// compatibility (XOC.BaseDateCompatibility); XOC's reset sets B, the only member that the files name. The
// value is new: only its uniqueness matters.
namespace A
{
    internal enum ZPC
    {
        B = 0,
    }
}
