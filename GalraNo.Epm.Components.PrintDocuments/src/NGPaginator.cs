/*
 * Adds a uniform margin around every page of another document paginator. The constructor shrinks
 * the inner paginator's page size by twice the margin, and GetPage draws each inner page inside a
 * container shifted right and down by the margin while reporting the full outer size. Page count,
 * validity and source pass straight through from the inner paginator.
 */
using System.Windows;
using System.Windows.Documents;
using System.Windows.Media;

namespace GalraNo.Epm.Components.PrintDocuments
{
    class NGPaginator : DocumentPaginator
    {
        private DocumentPaginator _Paginator;

        private Size _PageSize = new Size(1100, 850);

        private Size _Margin = new Size(48, 48);

        public NGPaginator(
            DocumentPaginator paginator, Size PageSize, Size Margin)
        {
            _Paginator = paginator;
            _PageSize = PageSize;
            _Margin = Margin;
            // The inner paginator lays out at the page size minus the margin on each side.
            _Paginator.PageSize = new Size(
                PageSize.Width - Margin.Width * 2, PageSize.Height - Margin.Height * 2);
        }

        public override DocumentPage GetPage(int pageNumber)
        {
            DocumentPage baseDocPage = _Paginator.GetPage(pageNumber);
            // For a 1100x850 page with a 48x48 margin, content laid out at 1004x754 is drawn
            // starting at (48,48).
            return new DocumentPage(
                new ContainerVisual()
                {
                    Children = { baseDocPage.Visual },
                    Transform = new TranslateTransform(_Margin.Width, _Margin.Height)
                },
                _PageSize,
                baseDocPage.BleedBox,
                baseDocPage.ContentBox
            );
        }

        public override Size PageSize
        {
            get
            {
                return _PageSize;
            }
            set
            {
                // Changes only the reported outer size; the inner paginator keeps the size set in
                // the constructor.
                _PageSize = value;
            }
        }

        public override int PageCount
        {
            get { return _Paginator.PageCount; }
        }

        public override bool IsPageCountValid
        {
            get { return _Paginator.IsPageCountValid; }
        }

        public override IDocumentPaginatorSource Source
        {
            get { return _Paginator.Source; }
        }
    }
}
