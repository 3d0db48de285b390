/*
 * Declares the viewer operations callers rely on: open by path or identifier, page navigation,
 * annotation visibility, bitmap retrieval and conversion, plus disposal.
 */
using System;
using System.Drawing;

namespace ASPOSEWrapper.Interop
{
    public interface INGImageViewerProxy : IDisposable
    {
        void Open(string path);
        void OpenIcs(string DocumentId);
        void Close();
        Bitmap GetBitmap();
        void ConvertToBitmap(string sourceFile, string destFile);
        bool NavigateFirstPage();
        bool NavigateNextPage();
        bool AnnotationShow(bool Visible);

    }
}
