/*
 * A page of an Excel workbook document that renders through an MKD vector page built from a sheet
 * page's SVG. A page owned by a document keeps only its bitmap at first. It loads the MKD lazily
 * from the document by sheetIndex when a render, rasterize, draw or clone call needs it, and
 * ReleaseRenderCache drops it so it is loaded again later. A clone has no document and holds its
 * own MKD, and it is marked standalone so that MKD is never dropped. Repaginate hands the sheet
 * back to the document to produce an ImGearExcelSheetDocument.
 */
namespace ImageGear.Formats.Office
{
    using A;
    using ImageGear.Core;
    using System.Windows;

    public class ImGearExcelBookPage : ImGearVectorPage
    {
        private ImGearExcelBookDocument bookDocument;

        private int sheetIndex;

        private MKD renderPage;

        private bool isStandalone;

        internal ImGearExcelBookPage(ImGearExcelBookDocument document, int index, MKD page)
        {
            sheetIndex = -1;
            bookDocument = document;
            sheetIndex = index;
            base.InternalDIB = page.DIB;
            isStandalone = false;
            // Only a page without a document keeps the given MKD, because it has no way to reload
            // it; a page owned by a document reloads on demand.
            if (document == null)
            {
                renderPage = page;
            }
        }

        internal WO SB
        {
            get
            {
                if (renderPage == null)
                {
                    LoadRenderPage();
                }
                if (renderPage != null)
                {
                    return renderPage.SB;
                }
                // When no render page is available, a fixed WO value is returned.
                return (WO)257;
            }
        }

        /// <summary>
        /// May be null when the render page can't be loaded.
        /// </summary>
        internal ImGearVectorPage UB
        {
            get
            {
                if (renderPage == null)
                {
                    LoadRenderPage();
                }
                return renderPage;
            }
        }

        public void ReleaseRenderCache()
        {
            // A standalone page is skipped, because LoadRenderPage can't rebuild its render page
            // without a document.
            if (!isStandalone)
            {
                renderPage = null;
            }
        }

        public override ImGearPage Clone()
        {
            ImGearExcelBookPage igearExcelBookPage = null;
            if (renderPage == null)
            {
                LoadRenderPage();
            }
            if (renderPage != null)
            {
                // The clone holds a copy of this page's MKD, with no document and index -1. Clone
                // returns null when no render page could be loaded.
                igearExcelBookPage = new ImGearExcelBookPage(null, -1, renderPage.Clone() as MKD);
                igearExcelBookPage.isStandalone = true;
            }
            return igearExcelBookPage;
        }

        public ImGearExcelSheetDocument Repaginate(double pageWidth, double pageHeight)
        {
            return this.Repaginate(pageWidth, pageHeight, ImGearExcelPageOrder.DownThenOver);
        }

        /// <summary>
        /// A pagination exception is rethrown as an ImGearException with INTERNAL_FAILURE. Passing
        /// size by ref lets X replace the requested size with the sheet's size, which the new sheet
        /// document receives.
        /// </summary>
        public ImGearExcelSheetDocument Repaginate(double pageWidth, double pageHeight, ImGearExcelPageOrder pageOrder)
        {
            int pageCount = 0;
            Size size = new Size(pageWidth, pageHeight);
            RPC[] pages = null;
            try
            {
                pages = bookDocument.X(sheetIndex, pageOrder, ref size, out pageCount);
            }
            catch (ExcelPagination.IGExcelPaginationException e)
            {
                ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE, e.Message);
            }
            if (pages == null)
            {
                return null;
            }
            return new ImGearExcelSheetDocument(bookDocument, sheetIndex, pages, size, pageOrder);
        }

        /// <summary>
        /// Each rasterize and draw method first loads the render page if needed, and gives null or
        /// does nothing when it can't be loaded.
        /// </summary>
        public override ImGearRasterPage Rasterize()
        {
            ImGearRasterPage igearRasterPage = null;
            if (renderPage == null)
            {
                LoadRenderPage();
            }
            if (renderPage != null)
            {
                igearRasterPage = renderPage.Rasterize();
            }
            return igearRasterPage;
        }

        public ImGearRasterPage Rasterize(int bitDepth, int resolutionX, int resolutionY)
        {
            ImGearRasterPage igearRasterPage = null;
            if (renderPage == null)
            {
                LoadRenderPage();
            }
            if (renderPage != null)
            {
                igearRasterPage = renderPage.Rasterize(0x18, resolutionX, resolutionY);
            }
            return igearRasterPage;
        }

        public ImGearRasterPage Rasterize(double resolutionX, double resolutionY)
        {
            ImGearRasterPage igearRasterPage = null;
            if (renderPage == null)
            {
                LoadRenderPage();
            }
            if (renderPage != null)
            {
                igearRasterPage = renderPage.EC(resolutionX, resolutionY);
            }
            return igearRasterPage;
        }

        internal ImGearRasterPage LB(int bitDepth, double resolutionX, double resolutionY)
        {
            ImGearRasterPage igearRasterPage = null;
            if (renderPage == null)
            {
                LoadRenderPage();
            }
            if (renderPage != null)
            {
                igearRasterPage = renderPage.LB(bitDepth, resolutionX, resolutionY);
            }
            return igearRasterPage;
        }

        internal ImGearRasterPage EC(ImGearDoublePoint origin, ImGearSize size, double resolutionX, double resolutionY)
        {
            ImGearRasterPage igearRasterPage = null;
            if (renderPage == null)
            {
                LoadRenderPage();
            }
            if (renderPage != null)
            {
                igearRasterPage = renderPage.EC(origin, size, resolutionX, resolutionY, 0x18);
            }
            return igearRasterPage;
        }

        internal override void AcceptCrop(global::App.Metadata.IBoundedObject operation)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, JZC.B(4876));
        }

        internal override void AcceptRotate(global::App.Metadata.IRotationSettings operation)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, JZC.B(4989));
        }

        internal override void SetClipBounds(int left, int top, int width, int height)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, JZC.B(5106));
        }

        internal override void AcceptDraw(global::App.Metadata.IRenderContext operation)
        {
            if (renderPage == null)
            {
                LoadRenderPage();
            }
            if (renderPage != null)
            {
                renderPage.AcceptDraw(operation);
            }
        }

        internal void EB(ImGearDocument document)
        {
            base.AssignDocument(document);
        }

        /// <summary>
        /// Called by the owning document before it replaces its pages. With sheetIndex at -1,
        /// LoadRenderPage no longer loads anything for this page.
        /// </summary>
        internal void FB()
        {
            base.ClearDocument();
            sheetIndex = -1;
        }

        /// <summary>
        /// Also refreshes InternalDIB from the newly built render page, so the bitmap matches what
        /// is rendered.
        /// </summary>
        private void LoadRenderPage()
        {
            if (bookDocument != null && sheetIndex >= 0)
            {
                RPC rpc = bookDocument.Y(sheetIndex);
                renderPage = new MKD(rpc.SvgDocument);
                base.InternalDIB = renderPage.DIB;
            }
        }
    }
}
