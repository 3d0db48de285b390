// Written from its callers (part 186): no file of the part holds this class. It is a PowerPoint shape's own
// transform (HQC.ShapeTransform): made from a shape's a:xfrm or p:xfrm (H), with a later transform's values
// laid over it (I); it gives the shape's box, its rotation and the WPF transforms that place the shape (J).
// How offsets, extents, rotation and flips are read and turned into transforms is in no file, so those
// members stop with an error.
namespace A
{
    using DocumentFormat.OpenXml.Drawing;
    using ImageGear.Core;

    internal class ISC
    {
        private const string NoRules = "The shape transform (ISC) is not in the files: how an xfrm's offset, extents, rotation and flips are read is missing.";

        private readonly NPD boundingBox = new NPD(0, 0, 0, 0);

        public NPD BoundingBox
        {
            get { return boundingBox; }
        }

        public double RotationAngle { get; private set; }

        public static ISC H(Transform2D transform)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        public static ISC H(DocumentFormat.OpenXml.Presentation.Transform transform)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        public void I(Transform2D transform)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
        }

        public void I(DocumentFormat.OpenXml.Presentation.Transform transform)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
        }

        public System.Windows.Media.TransformGroup J()
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }
    }
}
