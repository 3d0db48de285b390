// Written from its callers (part 186): no file of the part holds this class. It is the PowerPoint build's
// shape frame or group (HQC.Y/Z, QWC.JB, SUC, IQC): a Nopi element made on a page's SVG document for the
// presentation context (HE), which holds a shape's figures; its box is what the preset shapes (CNC) are
// sized from. How a frame's SVG element is made, cloned and filled is in no file, so HE and Clone stop with
// an error.
namespace A
{
    using ImageGear.Core;

    internal class YUC : NopiElement
    {
        private const string NoRules = "The shape frame (YUC) is not in the files: how a frame's SVG element is made and cloned is missing.";

        protected YUC(VCD element) : base(element)
        {
        }

        public static YUC HE(JWD document, UVC context)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        public override NopiElement Clone(JWD target)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }
    }
}
