// Written from its callers (part 186): no file of the part holds this class. It is one column range of a
// worksheet (XVC.ColumnDescriptions, a DOC): the first and last column it covers (MinimumIndex,
// MaximumIndex), whether it is hidden and its width, read from a w:col by E. How a column's width in
// characters becomes a layout width is in no file, so E stops with an error.
namespace A
{
    using DocumentFormat.OpenXml.Spreadsheet;
    using ImageGear.Core;

    internal class HVC
    {
        public uint MinimumIndex { get; set; }

        public uint MaximumIndex { get; set; }

        public bool IsHidden { get; set; }

        public double Width { get; set; }

        public static HVC E(Column column, ZWC workbook)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "The column range (HVC.E) is not in the files: how a column's width in characters becomes a layout width is missing.");
            return null;
        }
    }
}
