/*
 * A document over a span of sheets in a ZWC workbook, given by rangeStart and rangeEnd. The
 * constructor builds one ImGearExcelBookPage for each page the workbook returns for that span.
 * Those pages call back into X to repaginate a sheet, Y to fetch a page's content and Z to store
 * one. Clone gets a workbook from Q and rebuilds the pages for the same span.
 */
namespace ImageGear.Formats.Office
{
    using A;
    using ImageGear.Core;
    using System;
    using System.Windows;

    public class ImGearExcelBookDocument : ImGearDocument, ICloneable
    {
        private ZWC workbook;

        private int rangeStart;

        private int rangeEnd;

        internal ImGearExcelBookDocument(ZWC workbook, int rangeStart, int rangeEnd)
        {
            this.workbook = workbook;
            this.rangeStart = rangeStart;
            this.rangeEnd = rangeEnd;
            LoadPages();
        }

        ~ImGearExcelBookDocument()
        {
            workbook.Dispose();
        }

        public override ImGearDocument Clone()
        {
            return new ImGearExcelBookDocument(workbook.Q(), rangeStart, rangeEnd);
        }

        /// <summary>
        /// sheetIndex is relative to rangeStart. After pagination, pageSize is replaced with the
        /// sheet's N size. A null workbook or a negative index gives null, a count of 0 and an
        /// unchanged pageSize.
        /// </summary>
        internal RPC[] X(int sheetIndex, ImGearExcelPageOrder pageOrder, ref Size pageSize, out int pageCount)
        {
            pageCount = 0;
            RPC[] array = null;
            if (workbook != null && sheetIndex >= 0)
            {
                array = workbook.U(rangeStart + sheetIndex, pageSize, (ESC)pageOrder, out pageCount);
                Size size = workbook.Sheets[rangeStart + sheetIndex].N;
                pageSize = size;
            }
            return array;
        }

        internal RPC Y(int pageIndex)
        {
            RPC result = null;
            if (workbook != null && pageIndex >= 0)
            {
                result = workbook.T(pageIndex);
            }
            return result;
        }

        internal void Z(int pageIndex, RPC page)
        {
            if (workbook != null && pageIndex >= 0 && page != null)
            {
                workbook.V(pageIndex, page);
            }
        }

        private void LoadPages()
        {
            RPC[] array = workbook.S(rangeStart, rangeEnd);
            // A null result leaves the current PageArray in place.
            if (array == null)
            {
                return;
            }
            // Old pages are detached through FB before the new array replaces them, so they can no
            // longer load content from this document.
            if (PageArray != null)
            {
                foreach (ImGearExcelBookPage igearPage in PageArray)
                {
                    if (igearPage != null)
                    {
                        igearPage.FB();
                    }
                }
            }
            ImGearDocumentPageArray igearDocumentPageArray = new ImGearDocumentPageArray();
            igearDocumentPageArray.Owner = this;
            ImGearDocumentPageArray igearDocumentPageArray2 = igearDocumentPageArray;
            if (array.Length > 0)
            {
                int index = 0;
                foreach (RPC rpc in array)
                {
                    // Each page gets its position in the array as its index, which it later passes
                    // to Y.
                    ImGearExcelBookPage igearExcelBookPage = new ImGearExcelBookPage(this, index, new MKD(rpc.SvgDocument));
                    igearDocumentPageArray2.Add(igearExcelBookPage);
                    index++;
                }
            }
            PageArray = igearDocumentPageArray2;
        }
    }
}
