// Written from its callers (part 186): no file of the part holds this class. It is a Word table's column
// grid (UMC.ColumnGrid): the widths of the w:tblGrid columns in layout units, in order (UMC reads each
// gridCol into Add), copied with the table (new MNC(grid)). How an auto-layout table fits its grid to a
// row's cells (D) is in no file, so D stops with an error.
namespace A
{
    using System.Collections.Generic;
    using DocumentFormat.OpenXml.Wordprocessing;
    using ImageGear.Core;

    internal class MNC : List<double>
    {
        public MNC()
        {
        }

        public MNC(MNC source) : base(source)
        {
        }

        public void D(TableRow row, ref double width, double tableIndent, double left, double right, double pageWidth)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "The auto-layout column grid (MNC.D) is not in the files: how a row's cells widen the grid is missing.");
        }
    }
}
