// Written from its callers (part 186): no file of the part holds this class. It is the vector page that
// holds one laid-out page as an SVG document (the vector add-on's JWD); the Word, Excel and PowerPoint
// pages wrap it and pass their work on to it. Drawing an SVG document onto pixels needs the SVG renderer,
// which is not in the files (part 047 holds the reader's document classes only), so every rasterizing
// and drawing call stops with an error.
namespace A
{
    using ImageGear.Core;

    internal class MKD : ImGearVectorPage
    {
        private const string NoRenderer = "The SVG page renderer is not in the files; an Office page cannot be rasterized or drawn.";

        private readonly JWD svgDocument;

        public MKD(JWD svgDocument)
        {
            this.svgDocument = svgDocument;
        }

        internal JWD SvgDocument
        {
            get { return svgDocument; }
        }

        internal WO SB
        {
            get
            {
                ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRenderer);
                return default(WO);
            }
        }

        public override ImGearPage Clone()
        {
            return new MKD(svgDocument);
        }

        public override ImGearRasterPage Rasterize()
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRenderer);
            return null;
        }

        public ImGearRasterPage Rasterize(int bitDepth, int resolutionX, int resolutionY)
        {
            return LB(bitDepth, resolutionX, resolutionY);
        }

        internal ImGearRasterPage LB(int bitDepth, double resolutionX, double resolutionY)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRenderer);
            return null;
        }

        internal ImGearRasterPage EC(double resolutionX, double resolutionY)
        {
            return LB(24, resolutionX, resolutionY);
        }

        internal ImGearRasterPage EC(ImGearDoublePoint origin, ImGearSize size, double resolutionX, double resolutionY, int bitDepth)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRenderer);
            return null;
        }

        internal override void AcceptDraw(App.Metadata.IRenderContext context)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRenderer);
        }

        internal override void AcceptCrop(App.Metadata.IBoundedObject bounds)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRenderer);
        }

        internal override void AcceptRotate(App.Metadata.IRotationSettings settings)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRenderer);
        }
    }
}
