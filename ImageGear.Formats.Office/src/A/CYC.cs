// Written from its callers (part 186): no file of the part holds this class. It is a Word table cell in the
// layout engine's element model (LNC.Cells): its vertical merge (MH), grid column (OH), borders (Border,
// NPC), owning row (Parent), and the style properties a cell's borders (R) and margins (FD) are kept under.
// Those two are registered under names from the part's hidden string table, which stays unread, and how a
// w:tcPr becomes a cell style (ReadProperties, WE), how a cell is stretched (SH), closed (TH) or split (RH)
// are in no file, so those members stop with an error naming what is missing. WH sets a cell's bottom and
// its merge state.
namespace A
{
    using System.Windows;
    using DocumentFormat.OpenXml.Wordprocessing;
    using ImageGear.Core;
    using ImageGear.Formats.Office.Wordprocessing;

    internal class CYC : TMC
    {
        private const string NoRules = "The Word table cell (CYC) is not in the files: how a cell is read, sized and split is missing.";

        public static readonly DependencyProperty R = Unregistered();

        public static readonly DependencyProperty FD = Unregistered();

        public CYC(VCD element) : base(element)
        {
        }

        public IGTableCellVerticalMergeType MH { get; set; }

        public int OH { get; set; }

        public NPC Border { get; set; }

        public LNC Parent { get; set; }

        private static DependencyProperty Unregistered()
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "The table cell's style properties (CYC.R, CYC.FD) are registered under names from the hidden string table, which is not decoded.");
            return null;
        }

        public static NVC ReadProperties(StyleTableCellProperties properties, ONC context)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        public static NVC WE(TableStyleConditionalFormattingTableCellProperties properties, ONC context)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        public static NVC WE(TableCellProperties properties, string styleId, OOC look, UYC parentStates, ONC context)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        public static void RH(CYC target, int targetColumn, CYC source, int sourceColumn)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
        }

        /// <summary>
        /// Sets the cell's bottom edge and its vertical merge state: UMC ends a merge start this way,
        /// passing the cell's own bottom and IGTableCellVerticalMergeType.None.
        /// </summary>
        public void WH(double bottom, IGTableCellVerticalMergeType verticalMerge)
        {
            BoundingBox.I = bottom - BoundingBox.G;
            MH = verticalMerge;
        }

        public void SH(double left, double top, double right, double bottom)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
        }

        public void TH()
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
        }

        public override SMC ND(JWD context)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }
    }
}
