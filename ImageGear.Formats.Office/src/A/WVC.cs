// Written from its callers (part 186): no file of the part holds this class. It is one page-sized cell range
// of a worksheet (XVC.S paginates a sheet into these; COC builds their rows): a page (RPC) with its first and
// last row and column (1-based, both ends inclusive) and its rows. The readable SvgRangeClass is another
// build of it (BuildPageList = G) over a worksheet model whose members are not matched to XVC's yet, so it
// is left out and G stops with an error here.
namespace A
{
    using System.Collections.Generic;
    using ImageGear.Core;

    internal class WVC : RPC
    {
        private readonly List<COC> rows = new List<COC>();

        internal uint BeginColumn { get; set; }

        internal uint EndColumn { get; set; }

        internal uint BeginRow { get; set; }

        internal uint EndRow { get; set; }

        internal List<COC> Rows
        {
            get { return rows; }
        }

        internal static List<List<WVC>> G(FSC sheet, bool paginate)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "A sheet's pagination into page ranges (WVC.G) is not joined to the worksheet yet: the readable copy (SvgRangeClass.BuildPageList) reads a worksheet model whose members are not matched to XVC's.");
            return null;
        }
    }
}
