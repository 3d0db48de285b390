// Written from its callers (part 186): no file of the part holds this class. The cell margins of a Word
// table (UMC): one value per side in drawing units, each null where no margin applies. The constructor
// gives all four sides one value (0 for a margin set that is filled from w:tblCellMar, null for the row
// edges that GetRowEdgeMargins collects).
namespace A
{
    internal class DQC
    {
        public double? Left;
        public double? Top;
        public double? Right;
        public double? Bottom;

        public DQC(double? value)
        {
            Left = value;
            Top = value;
            Right = value;
            Bottom = value;
        }
    }
}
