// Written from its callers (part 186): no file of the part holds this class. It is one entry of a workbook's
// shared string table (KMC, read by KMC.A in order, so an entry's position is its shared string index), made
// from a w:si item with BQC.F. How an item's plain and rich-text runs are read is in no file, so F stops with
// an error.
namespace A
{
    using DocumentFormat.OpenXml.Spreadsheet;
    using ImageGear.Core;

    internal class BQC
    {
        public static BQC F(SharedStringItem item, ZWC context)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "The shared string entry (BQC) is not in the files: how a shared string item's text and runs are read is missing.");
            return null;
        }
    }
}
