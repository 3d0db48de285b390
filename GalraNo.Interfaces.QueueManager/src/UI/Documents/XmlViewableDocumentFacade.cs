/*
 * Shows XML documents as HTML in a web browser control. Each GetControl call decodes the base64
 * content to an ASCII string, runs it through the transform from the injected loader, and feeds
 * the resulting stream to the browser. The browser is created once and reused, AfterLoad does
 * nothing, and Close disposes the browser.
 */
using System;
using System.Windows.Forms;

using GalraNo.Interfaces.QueueManager.Contracts.Documents;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Documents;
using GalraNo.Interfaces.QueueManager.Contracts.Xml;
using GalraNo.Interfaces.QueueManager.Core;
using GalraNo.Interfaces.QueueManager.Xml;

namespace GalraNo.Interfaces.QueueManager.UI.Documents
{
    public class XmlViewableDocumentFacade : IViewableDocumentFacade
    {
        private WebBrowser control;
        private ITransformLoader transformLoader;

        public XmlViewableDocumentFacade(IViewableDocument document, ITransformLoader transformLoader)
        {
            if (document == null)
                throw new ArgumentNullException("IViewableDocument");

            if (transformLoader == null)
                throw new ArgumentNullException("ITransformLoader");

            ViewableDocument = document;
            this.transformLoader = transformLoader;
        }

        public IViewableDocument ViewableDocument { get; set; }

        public Control GetControl()
        {
            if (control == null)
                control = new WebBrowser();

            string asciiString = EncodingHelper.GetAsciiStringFromBase64String( ViewableDocument.Content);

            // Setting DocumentStream makes the browser load the transformed output. If Transform
            // throws, the assignment never happens and the browser keeps whatever it showed
            // before.
            control.DocumentStream = XmlTransformHelper.Transform( asciiString, transformLoader);
            
            return control;
        }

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
