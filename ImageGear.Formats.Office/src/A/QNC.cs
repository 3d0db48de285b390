// Written from its callers (part 186): no file of the part holds this class. It is one PowerPoint table
// cell's style (MYC.I layers the table style's parts onto it, a later part over an earlier one, through H
// with each part's cell style and cell text style). How a part's borders, fill and text style are laid over
// the cell's is in no file, so H stops with an error.
namespace A
{
    using DocumentFormat.OpenXml.Drawing;
    using ImageGear.Core;

    internal class QNC
    {
        private const string NoRules = "The table cell style (QNC) is not in the files: how a table style part is laid over a cell's style is missing.";

        private readonly JYC context;

        public QNC(JYC context)
        {
            this.context = context;
        }

        public void H(TableCellStyle cellStyle)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
        }

        public void H(TableCellTextStyle cellTextStyle)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
        }
    }
}
