/*
 * Shows RTF documents in a text editor control. GetControl creates the control lazily without
 * loading anything. AfterLoad decodes the base64 content to an ASCII string, loads it as RTF and
 * switches the view to show tab stops, so GetControl must be called first.
 */
using System;
using System.Windows.Forms;

using GalraNo.Interfaces.QueueManager.Contracts.Documents;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Documents;
using GalraNo.Interfaces.QueueManager.Core;
using TXTextControl;

namespace GalraNo.Interfaces.QueueManager.UI.Documents
{
    public class TxTextViewableDocumentFacade : IViewableDocumentFacade
    {
        private TextControl control;

        public TxTextViewableDocumentFacade(IViewableDocument document)
        {
            if (document == null)
                throw new ArgumentNullException("IViewableDocument");

            ViewableDocument = document;
        }

        public IViewableDocument ViewableDocument { get; set; }


        public Control GetControl()
        {
            return control ?? (control = new TextControl());
        }

        /// <summary>
        /// After Close the field is null, so GetControl must run again before another AfterLoad.
        /// </summary>
        public void Close()
        {
            if (control == null)
                return;

            control.Dispose();
            control = null;
        }

        public void AfterLoad()
        {
            String asciiString =
                EncodingHelper.GetAsciiStringFromBase64String(
                    ViewableDocument.Content);

            control.Load(asciiString, StringStreamType.RichTextFormat);

            // show tab stops

            control.ViewMode = ViewMode.TabStops;
        }
    }
}
