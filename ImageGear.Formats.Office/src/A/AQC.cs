// Written from its callers (part 186): no file of the part holds this class. A sheet cell's style takes
// its number format through it (AXC.BB): a custom format element of the workbook's stylesheet, or the id
// of a built-in format (IDAAI keeps one or the other). How a number format becomes the style's setters, and
// the table of built-in formats, are in no file, so G stops with an error.
namespace A
{
    using DocumentFormat.OpenXml.Spreadsheet;
    using ImageGear.Core;

    internal static class AQC
    {
        private const string NoRules = "The cell number format (AQC) is not in the files: how a number format is applied to a cell style is missing.";

        public static void G(NumberingFormat format, AXC style, ZWC context)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
        }

        public static void G(uint builtInFormatId, AXC style, ZWC context)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
        }
    }
}
