/*
 * ImGearWordDocument exposes a paginated Word document as an ImageGear document. On construction
 * and on each Repaginate, it lays out the ONC at a page size and fills PageArray with one
 * ImGearWordPage per laid-out page. Only pages in the range set by firstPageIndex and pageCount
 * are included. Every existing page is detached through FB before the new array is installed. The
 * finalizer disposes the ONC.
 */
using System;
using System.Windows;
using A;

namespace ImageGear.Formats.Office
{
    public class ImGearWordDocument : global::ImageGear.Core.ImGearDocument
    {
        #region Private Fields.

        private ONC document;

        private Int32 firstPageIndex;

        private Int32 pageCount;

        #endregion

        #region Constructors.

        internal ImGearWordDocument(ONC document, Int32 firstPageIndex, Int32 pageCount)
        {
            this.document = document;
            this.firstPageIndex = firstPageIndex;
            this.pageCount = pageCount;

            Size pageSize = this.document.PageSize;
            Repaginate(pageSize.Width, pageSize.Height);
        }

        ~ImGearWordDocument()
        {
            document.Dispose();
        }
        #endregion

        #region Public Properties.

        public Double PageWidth
        {
            get
            {
                return document.PageSize.Width;
            }
        }

        public Double PageHeight
        {
            get
            {
                return document.PageSize.Height;
            }
        }
        #endregion

        #region Public Methods.

        public override global::ImageGear.Core.ImGearDocument Clone()
        {
            return new ImGearWordDocument(document.Clone(), firstPageIndex, pageCount);
        }

        public void Repaginate(Double pageWidth, Double pageHeight)
        {
            JWD[] pages = null;

            // A pagination failure is reported through ImGearException.ThrowError with the Word
            // pagination error code. If no page array results, the current pages are left in
            // place.
            try
            {
                pages = document.PaginateAll(new Size(pageWidth, pageHeight));
            }
            catch (TTC.IGWordPaginationException ex)
            {
                global::ImageGear.Core.ImGearException.ThrowError(global::ImageGear.Core.ImGearErrorCodes.ImGearErrorWordDocPaginationError, ex.Message);
            }

            if (pages == null)
            {
                return;
            }

            if (PageArray != null)
            {
                foreach (ImGearWordPage imGearPage in PageArray)
                {
                    if (imGearPage == null)
                    {
                        continue;
                    }

                    imGearPage.FB();
                }
            }

            global::ImageGear.Core.ImGearDocumentPageArray array = new global::ImageGear.Core.ImGearDocumentPageArray();
            array.Owner = this;
            global::ImageGear.Core.ImGearDocumentPageArray array2 = array;

            // The start index is clamped into the page range, and a negative pageCount means every
            // page from there on. With 5 pages, firstPageIndex 7 and pageCount 3, first becomes 4
            // and last becomes 4 + min(3, 1) = 5, giving one page; a pageCount of 0 gives none.
            // Each page keeps its absolute index i.
            if (pages.Length > 0)
            {
                // check the bounds
                Int32 first = (firstPageIndex < 0) ? 0 : ((firstPageIndex < pages.Length) ? firstPageIndex : (pages.Length - 1));
                Int32 last = (pageCount < 0) ? (pages.Length) : (first + Math.Min(pageCount, pages.Length - first));
                // create pages one by one
                for (Int32 i = first; i < last; i++)
                {
                    ImGearWordPage value = new ImGearWordPage(new MKD(pages[i]), i);
                    array2.Add(value);
                }

            }

            PageArray = array2;
        }
        #endregion
    }
}
