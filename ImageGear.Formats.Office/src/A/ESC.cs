// Written from its callers (part 186): no file of the part holds this enum. It is the Excel build's page
// order: ImGearExcelBookDocument casts the public ImGearExcelPageOrder to it, so its values follow that
// enum's (A = down then over, the sheet's default in XVC; B = over then down).
namespace A
{
    internal enum ESC
    {
        A = 0,
        B = 1
    }
}
