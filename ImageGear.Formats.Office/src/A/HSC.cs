// Written from its callers (part 186): no file of the part holds this class. It builds one DrawingML
// table cell of a PowerPoint table (SUC.RenderCell): its frame with fill or picture, borders and
// vertically anchored text, from the cell, its row and column, the table's part styles (MYC), the table
// and the slide. The readable copy left out of the build (AbstractConversionNamespace/CommandShape.cs)
// names those rules over a model no file holds (the table's part styles and cell style lookup, the
// frame's text properties, the paragraph model); their PowerPoint build counterparts are not in the files,
// so H stops with an error.
namespace A
{
    using ImageGear.Core;

    internal static class HSC
    {
        public static YUC H(DocumentFormat.OpenXml.Drawing.TableCell cell, int rowIndex, int columnIndex, MYC tableStyles, SUC table, JYC slide, bool dryRun)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "The table cell builder (HSC) is not in the files: how a PowerPoint table cell is laid out is missing.");
            return null;
        }
    }
}
