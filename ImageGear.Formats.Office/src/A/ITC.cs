// Written from its callers (part 186): no file of the part holds this class. It is a worksheet cell in the
// Excel build's element model (COC.Cells; JTC, a merged range, derives from it): made for a grid column of a
// row on a page (NE, from the sheet's w:c or empty), holding its text paragraph (Content, an LTC), its
// cell reference (Reference), its Open XML cell (OpenXmlCell) and its row (Parent); the text spill of a row
// (COC.H) reads whether a cell's content may spill (KE) and whether a cell stops a spill (JE), marks the
// shared edges of its border set (Border, an EOC) and points a covered cell at the cell that spills into
// it (MasterCell). The cell's borders, fill and other look are kept in its style under FB, IB and JB;
// the text layout (NTC) keeps a padding of KB inside each side of a cell. The style slots are registered under names from the part's hidden string table, which stays unread, and how
// a cell is read and drawn is in no file, so those members stop with an error naming what is missing.
namespace A
{
    using System.Windows;
    using DocumentFormat.OpenXml.Spreadsheet;
    using ImageGear.Core;

    internal class ITC : MMC
    {
        private const string NoRules = "The worksheet cell (ITC) is not in the files: how a cell is read and drawn is missing.";

        public static readonly DependencyProperty FB = Unregistered();

        public static readonly DependencyProperty IB = Unregistered();

        public static readonly DependencyProperty JB = Unregistered();

        /// <summary>The padding inside each side of a cell; its value is in no file.</summary>
        public static double KB
        {
            get
            {
                ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "The worksheet cell's padding (ITC.KB) is in no file.");
                return 0;
            }
        }

        public ITC(VCD element) : base(element)
        {
        }

        public LTC Content { get; set; }

        public WOC Reference { get; set; }

        public Cell OpenXmlCell { get; set; }

        public COC Parent { get; set; }

        public bool KE { get; set; }

        public bool JE { get; set; }

        public EOC Border { get; set; }

        public ITC MasterCell { get; set; }

        private static DependencyProperty Unregistered()
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "The worksheet cell's style properties (ITC.FB, IB, JB) are registered under names from the hidden string table, which is not decoded.");
            return null;
        }

        public static ITC NE(uint column, COC row, XVC sheet, ZWC workbook, VCD parent)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        public static ITC NE(Cell cell, COC row, WVC page, XVC sheet, ZWC workbook, VCD parent)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        /// <summary>Measures the cell against the next cell of its row and the row below it, on its page.</summary>
        public void XC(ITC nextCell, COC nextRow, VCD page)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
        }

        public override LMC WC(JWD document)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }
    }
}
