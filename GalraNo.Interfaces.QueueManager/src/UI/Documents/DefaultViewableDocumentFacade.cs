/*
 * Fallback facade that shows only an error message instead of document content. The control is
 * created on the first GetControl call with the message given at construction and is reused after
 * that. Close disposes it, and the next GetControl builds a fresh one.
 */
using System;
using System.Windows.Forms;

using GalraNo.Interfaces.QueueManager.Contracts.Documents;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Documents;

namespace GalraNo.Interfaces.QueueManager.UI.Documents
{
    class DefaultViewableDocumentFacade : IViewableDocumentFacade
    {
        private DefaultViewableDocumentControl control;
        private String errorMsg;

        public DefaultViewableDocumentFacade( String errorMsg)
        {
            this.errorMsg = errorMsg;
        }

        public IViewableDocument ViewableDocument
        {
            get { return documentField; }
            set { documentField = value;  }
        }
        private IViewableDocument documentField;

        public Control GetControl()
        {
            if (control == null)
                control = new DefaultViewableDocumentControl( errorMsg);
            return control;
        }

        /// <summary>
        /// Nothing to load after display, because the message is set when the control is built.
        /// </summary>
        public void AfterLoad() { }

        public void Close()
        {
            if (control == null)
                return;

            control.Dispose();
            control = null;
        }
    }
}
