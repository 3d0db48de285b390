// Written from its callers (part 186): no file of the part holds this class. It is one merged cell range of a
// worksheet (XVC.MergedCellDescriptions, a BRC), made from the w:mergeCell reference ("A1:C3"): its first and
// last cell (BeginCell, EndCell, as WOC references; a single reference gives the same cell twice). H tells
// whether a cell reference lies within the range, which is how BRC.A finds the range a cell belongs to.
// XVC resets each range's per-page state after a page (I); what that state is is in no file, so I stops
// with an error.
namespace A
{
    using ImageGear.Core;
    using ImageGear.Formats.Office;

    internal class HPC
    {
        public HPC(string reference)
        {
            string[] ends = reference.Split(':');
            BeginCell = new WOC(ends[0]);
            EndCell = new WOC(ends.Length > 1 ? ends[1] : ends[0]);
        }

        public WOC BeginCell { get; private set; }

        public WOC EndCell { get; private set; }

        public bool H(string cellReference)
        {
            WOC cell = new WOC(cellReference);
            return cell.G >= BeginCell.G && cell.G <= EndCell.G && cell.H >= BeginCell.H && cell.H <= EndCell.H;
        }

        public void I()
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "The merged range's per-page state (HPC.I) is not in the files: what a range keeps between pages is missing.");
        }
    }
}
