// Written from its callers (part 186): no file of the part holds this class. It is a PowerPoint shape's line
// style (HQC.LineStyle): made from a shape's outline, joined with a later outline or the theme's line
// reference (J), and read for the stroke width (Width), colour (H, through the slide's colour map) and dash
// pattern (M); the preset shapes (CNC) are handed it. How an outline's width, fill, dash and line ends are
// read is in no file, so those members stop with an error.
namespace A
{
    using DocumentFormat.OpenXml.Drawing;
    using ImageGear.Core;

    internal class ZYC
    {
        private const string NoRules = "The line style (ZYC) is not in the files: how an outline's width, colour and dashes are read is missing.";

        public ZYC(Outline outline)
        {
            J(outline);
        }

        public double Width { get; private set; }

        public void J(Outline outline)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
        }

        public void J(LineReference reference)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
        }

        public System.Windows.Media.Color? H(CTC colorMap)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        public double[] M()
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }
    }
}
