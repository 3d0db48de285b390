// Written from its callers (part 186): no file of the part holds this class. It is a PowerPoint group's
// transform: the group a shape sits in (HQC's parentGroup) hands its transforms to its children (J), takes
// on a child group's or a shape's transform (K) and scales a length into its space (L); QWC reads one from a
// group's a:xfrm (NativeTransformInfo) for its box. How a group's offset, extents and child extents combine
// is in no file, so every member stops with an error.
namespace A
{
    using System.Windows;
    using System.Windows.Media;
    using ImageGear.Core;

    internal class DTC
    {
        private const string NoRules = "The group transform (DTC) is not in the files: how a group's offset and extents map its children is missing.";

        public Rect BoundingBox { get; set; }

        public static DTC NativeTransformInfo(DocumentFormat.OpenXml.Drawing.TransformGroup transformGroup)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        public TransformGroup J()
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        public void K(DTC group)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
        }

        public void K(ISC transform)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
        }

        public double L(double value)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return value;
        }
    }
}
