using ImageGear.Core;
using System;
using System.Windows;

namespace ImageGear.Formats.Office
{
    /// <summary>
    /// Specifies a single Excel sheet document.
    /// </summary>
    public class ImGearExcelSheetDocument : ImGearDocument, ICloneable
    {
        #region Fields

        private ImGearExcelBookDocument m_Parent;
        private int m_Sheet = -1;
        private System.Windows.Size m_PageSize;
        private ImGearExcelPageOrder m_PageOrder;

        #endregion


        #region Ctors

        internal ImGearExcelSheetDocument(ImGearExcelBookDocument parent, int sheet, RPC[] pages, System.Windows.Size pageSize, ImGearExcelPageOrder pageOrder)
        {
            m_Parent = parent;
            m_Sheet = sheet;
            m_PageSize = pageSize;
            m_PageOrder = pageOrder;

            PreloadPages(pages);
        }

        #endregion


        #region Properties

        /// <summary>
        /// Gets the page width, in document units, of an Excel sheet document.
        /// </summary>
        public double PageWidth
        {
            get
            {
                return m_PageSize.Width;
            }
        }

        /// <summary>
        /// Gets the page height, in document units, of an Excel sheet document.
        /// </summary>
        public double PageHeight
        {
            get
            {
                return m_PageSize.Height;
            }
        }

        #endregion


        #region Methods

        /// <summary>
        /// Creates a new object that is a copy of the current document including all document pages.
        /// </summary>
        /// <returns>A duplicate copy of the document.</returns>
        public override ImGearDocument Clone()
        {
            ImGearExcelSheetDocument sheetDocument = null;

            if (m_Parent != null)
            {
                Size pSize = new Size(this.PageWidth, this.PageHeight);
                int count = 0;
                RPC[] pages = m_Parent.X(m_Sheet, m_PageOrder, ref pSize, out count);
                sheetDocument = new ImGearExcelSheetDocument(m_Parent, m_Sheet, pages, pSize, m_PageOrder);
            }

            return sheetDocument;
        }

        internal void RegenerateSvgPage(RPC svgPage)
        {
            if (m_Parent != null)
            {
                if (m_Sheet >= 0 && svgPage != null)
                {
                    m_Parent.Z(m_Sheet, svgPage);
                }
            }
        }

        private void PreloadPages(RPC[] pages)
        {
            ImGearDocumentPageArray array = new ImGearDocumentPageArray();
            array.Owner = this;

            if (pages.Length != 0)
            {
                foreach (RPC svgPage in pages)
                {
                    ImGearExcelSheetPage page = new ImGearExcelSheetPage(this, svgPage, new A.MKD(svgPage.SvgDocument));
                    array.Add(page);
                }
            }
            this.PageArray = array;
        }

        #endregion
    }
}
