// Written from its callers (part 186): no file of the part holds this class. It is one page of a sheet
// document (ImGearExcelSheetDocument.PreloadPages makes one per laid-out page, from the sheet document, the
// workbook's page RPC and the vector page MKD over the page's SVG document). It works like the workbook's
// page ImGearExcelBookPage beside it, except that it is given its render page whole, so it has nothing to
// load: every call goes on to that page.
namespace ImageGear.Formats.Office
{
    using A;
    using ImageGear.Core;

    public class ImGearExcelSheetPage : ImGearVectorPage
    {
        private ImGearExcelSheetDocument sheetDocument;

        private RPC svgPage;

        private MKD renderPage;

        internal ImGearExcelSheetPage(ImGearExcelSheetDocument document, RPC svgPage, MKD page)
        {
            sheetDocument = document;
            this.svgPage = svgPage;
            renderPage = page;
            base.InternalDIB = page.DIB;
        }

        /// <summary>
        /// The copy shares the sheet page and draws from a copy of the render page.
        /// </summary>
        public override ImGearPage Clone()
        {
            return new ImGearExcelSheetPage(sheetDocument, svgPage, renderPage.Clone() as MKD);
        }

        public override ImGearRasterPage Rasterize()
        {
            return renderPage.Rasterize();
        }

        internal override void AcceptCrop(global::App.Metadata.IBoundedObject operation)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, JZC.B(4876));
        }

        internal override void AcceptRotate(global::App.Metadata.IRotationSettings operation)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, JZC.B(4989));
        }

        internal override void AcceptDraw(global::App.Metadata.IRenderContext operation)
        {
            renderPage.AcceptDraw(operation);
        }
    }
}
