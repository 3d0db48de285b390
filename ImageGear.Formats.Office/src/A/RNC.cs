// Written from its callers (part 186): no file of the part holds this class. It is a PowerPoint run's
// resolved character properties (VQC.T turns them into style setters): size in points, kerning, bold,
// italic, strike, underline and baseline, with the fill brush (V), underline brush (W) and Latin font (X)
// resolved against the theme. How an a:rPr is read and resolved is in no file, so V, W and X stop with an
// error and nothing makes one yet.
namespace A
{
    using System.Windows.Media;
    using DocumentFormat.OpenXml.Drawing;
    using ImageGear.Core;

    internal class RNC
    {
        private const string NoRules = "The run properties (RNC) are not in the files: how an a:rPr's fill, underline fill and font are resolved is missing.";

        public double FontSize { get; set; }

        public double Kerning { get; set; }

        public bool IsBold { get; set; }

        public bool IsItalic { get; set; }

        public TextStrikeValues Strike { get; set; }

        public TextUnderlineValues Underline { get; set; }

        public double Baseline { get; set; }

        public Brush V()
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        public Brush W()
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        public TextFontType X()
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }
    }
}
