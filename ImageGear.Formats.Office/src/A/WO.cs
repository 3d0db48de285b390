// Written from its callers (part 186): no file of the part holds this type. It is what a vector page of
// the other library version handed out under the name SB; the Office pages only pass it on, and the
// workbook page falls back to the value 257 (ImGearExcelBookPage.SB) when it has no render page, so it is a
// value type of numbered codes (an enum). No file names its values.
namespace A
{
    internal enum WO
    {
    }
}
