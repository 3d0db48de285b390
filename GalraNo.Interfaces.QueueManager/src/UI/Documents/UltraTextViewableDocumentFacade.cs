/*
 * Shows plain text documents in a read-only, multiline, monospaced editor with both scrollbars.
 * The editor is built once and reused, but each GetControl call decodes the content again and
 * replaces its text. Loading therefore happens before display, and AfterLoad does nothing.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

using Infragistics.Win.UltraWinEditors;
using GalraNo.Interfaces.QueueManager.Contracts.Documents;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Documents;
using GalraNo.Interfaces.QueueManager.Core;

namespace GalraNo.Interfaces.QueueManager.UI.Documents
{
    public class UltraTextViewableDocumentFacade : IViewableDocumentFacade
    {
        private UltraTextEditor control;


        public UltraTextViewableDocumentFacade(IViewableDocument document)
        {
            ViewableDocument = document;
        }

        public IViewableDocument ViewableDocument { get; set; }


        public void AfterLoad() { }

        public Control GetControl()
        {
            string text = this.GetDisplayText();

            if (control == null)
                control = new UltraTextEditor()
                {
                    Multiline = true,
                    Font = new Font( new FontFamily( "Courier New"), 9.0f),
                    ReadOnly = true,
                    AlwaysInEditMode = true,
                    Appearance = new Infragistics.Win.Appearance() { BackColor = Color.White },
                    Scrollbars = ScrollBars.Both,
                };

            control.Text = text;

            return control;
        }

        public void Close()
        {
            if (control == null)
                return;

            control.Dispose();
            control = null;
        }

        private string GetDisplayText()
        {
            string asciiString =
                EncodingHelper.GetAsciiStringFromBase64String(
                    ViewableDocument.Content);
            // Line endings are normalized in three passes: CRLF and then lone CR become LF, and
            // then every LF becomes Environment.NewLine. For example, "a\r\nb\rc" becomes
            // "a\nb\nc", and on Windows then "a\r\nb\r\nc". Replacing CRLF first keeps it from
            // turning into two line breaks.
            asciiString = asciiString.Replace("\r\n", "\n");
            asciiString = asciiString.Replace("\r", "\n");
            asciiString = asciiString.Replace("\n", Environment.NewLine);
            return asciiString;
        }
    }
}
