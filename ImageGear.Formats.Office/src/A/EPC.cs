// Written from its callers (part 186): no file of the part holds this class. It is a shape's text inset:
// the text area a preset shape sets (CNC.V: Left, Top, Right, Bottom) and a text body's insets (TBD.Inset),
// read from the body or table-cell properties and joined with the shape's text area by E. How the insets
// are read and joined (units, defaults) is in no file, so E stops with an error.
namespace A
{
    using ImageGear.Core;
    using Drawing = DocumentFormat.OpenXml.Drawing;

    internal class EPC
    {
        private const string NoRules = "The text inset (EPC.E) is not in the files: how insets are read and joined with a shape's text area is missing.";

        public double Left { get; set; }

        public double Top { get; set; }

        public double Right { get; set; }

        public double Bottom { get; set; }

        public void E(Drawing.BodyProperties properties)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
        }

        public void E(Drawing.TableCellProperties properties)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
        }

        public void E(EPC textArea)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
        }
    }
}
