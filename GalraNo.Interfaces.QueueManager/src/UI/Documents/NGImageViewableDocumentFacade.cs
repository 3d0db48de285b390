/*
 * Shows image-type documents in an imaging control. The control is created once and reused, but
 * each GetControl call decodes the document's base64 content and reopens it from memory. Content
 * is therefore loaded before the control is shown, and AfterLoad does nothing. Close releases the
 * control and drops the document.
 */
using System;
using System.Windows.Forms;

using GalraNo.Interfaces.QueueManager.Contracts.Documents;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Documents;
using GalraNo.Interfaces.QueueManager.Core;
using GalraNo.ImagingControl;

namespace GalraNo.Interfaces.QueueManager.UI.Documents
{
    public class NGImageViewableDocumentFacade : IViewableDocumentFacade
    {
        private NGImagingControl control;

        public NGImageViewableDocumentFacade( IViewableDocument document)
        {
            if (document == null)
                throw new ArgumentNullException("IViewableDocument");

            ViewableDocument = document;
        }
        public IViewableDocument ViewableDocument { get; set; }

        public Control GetControl()
        {
            if (control == null)
                control = new NGImagingControl();

            byte[] buffer = EncodingHelper.GetBase64ByteArray(this.ViewableDocument.Content);
            control.OpenMemory(buffer);

            return control;
        }

        public void AfterLoad()
        {
            // Image control appears to work fine loading before control is shown.
        }

        public void Close()
        {
            if (control == null)
                return;

            control.Close();
            control.Dispose();
            control = null;
            // With the document cleared, ViewableDocument must be set again before another
            // GetControl, since GetControl reads its Content.
            ViewableDocument = null;
        }
    }
}
