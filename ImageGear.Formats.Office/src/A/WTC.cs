// Written from its callers (part 186): no file of the part holds this class. It is the preset geometry
// builder NYC.A hands out for an oval callout (wedgeEllipseCallout). The other preset builders (OctagonShape, the snipped
// rectangle, the arrows beside it) define their guides as formulas read from the part's hidden string table
// at offsets written in each builder; this preset's guides and their offsets are in no file, and the table
// is not decoded, so its outline cannot be built and T stops with an error.
namespace A
{
    using System.Collections.Generic;
    using ImageGear.Core;

    internal class WTC : CNC
    {
        public WTC(YUC shape, System.Windows.Media.Transform transform, DocumentFormat.OpenXml.Drawing.AdjustValueList adjustValues, ZYC settings) : base(shape, transform, adjustValues, settings)
        {
        }

        protected override ICollection<NopiPathItem> T(ICollection<NopiElement> handles)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "The preset shape builder (WTC) is not in the files: its guide formulas are missing.");
            return null;
        }
    }
}
