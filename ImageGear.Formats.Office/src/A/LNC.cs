// Written from its callers (part 186): no file of the part holds this class. It is a Word table row in the
// layout engine's element model (UMC.Rows): its cells in column order, its flags (IRC), its bottom (PF) and
// height. How a w:tr becomes a laid-out row (VE), how a row's conditional-format properties become a style
// (ReadProperties, WE), and how a row finds the cell over a grid column (QF) or is joined after a clone (RF)
// are in no file, so those members stop with an error naming what is missing; so do the readers of a row's
// w:trPr and w:tblPrEx into a style (the two WE overloads UMC calls). The row's height (Height) is a value a
// merged cell can grow (UMC), kept as the readable row model keeps its row height (a value in layout units).
namespace A
{
    using System.Collections.Generic;
    using DocumentFormat.OpenXml.Wordprocessing;
    using ImageGear.Core;

    internal class LNC : TMC
    {
        private const string NoRules = "The Word table row (LNC) is not in the files: how a row is read, laid out and joined is missing.";

        private readonly List<CYC> cells = new List<CYC>();

        public LNC(VCD element) : base(element)
        {
        }

        public List<CYC> Cells
        {
            get { return cells; }
        }

        public IRC Flags { get; set; }

        public RowHeight Height { get; set; } = new RowHeight();

        public double PF
        {
            get { return BoundingBox.G + BoundingBox.I; }
        }

        public static LNC VE(TableRow tableRow, double width, LNC lastRow, UMC table, bool isMainDocumentPart, NVC parentStyle, OOC look, ONC context)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        public static NVC ReadProperties(TableStyleConditionalFormattingTableRowProperties properties)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        public static NVC WE(TableStyleConditionalFormattingTableRowProperties properties)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        public static NVC WE(TableRowProperties properties, NVC style, OOC look, ONC context)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        public static NVC WE(TablePropertyExceptions exceptions, out ushort flags, ONC context)
        {
            flags = 0;
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        public CYC QF(int column)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        public void RF(LNC previous, UMC table)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
        }

        public override SMC ND(JWD context)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        internal class RowHeight
        {
            public double Value { get; set; }
        }
    }
}
