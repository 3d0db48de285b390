// Written from its callers (part 186): no file of the part holds this class. It is the PowerPoint build's
// path element, on which the preset shapes (CNC subclasses) draw their figures: made under a shape's element
// (HE), begun (EF), moved (TC), lined (HF) and arced (KF) to, finished under the shape's transform (GF) and
// closed off (FF, QC); IsClosed tells HQC whether the path is filled. How the path's SVG data and attributes
// are written is in no file, so those members stop with an error.
namespace A
{
    using System.Windows.Media;
    using ImageGear.Core;

    internal class GVC : NopiElement
    {
        private const string NoRules = "The path element (GVC) is not in the files: how a path's SVG data is written is missing.";

        protected GVC(VCD element) : base(element)
        {
        }

        public bool IsClosed { get; set; }

        public static GVC HE(VCD parent, string id)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        public void EF()
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
        }

        public void TC(double x, double y, bool absolute)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
        }

        public void HF(double x, double y, bool absolute)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
        }

        public void KF(double radiusX, double radiusY, double rotation, bool largeArc, bool counterClockwise, double x, double y, bool absolute)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
        }

        public bool GF(Transform transform)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return false;
        }

        public void FF()
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
        }

        public void QC()
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
        }

        public override NopiElement Clone(JWD target)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }
    }
}
