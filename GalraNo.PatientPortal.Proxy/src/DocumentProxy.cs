using System;
using GalraNo.PatientPortal.Contract.Documents;

namespace GalraNo.PatientPortal.Proxy
{
    /// <summary>
    /// The proxy used by client applications to connect to the document manager component
    /// </summary>
    public sealed class DocumentProxy : PatientPortalProxyBase<IDocumentManager>, IDocumentManager
    {
        #region Ctor

        /// <summary>
        /// Relies on the base constructor, which needs the 'Services/BaseAddress' appSetting.
        /// </summary>
        public DocumentProxy()
        {
        }

        /// <summary>
        /// Result of overload constructor
        /// </summary>
        /// <param name="baseAddress"></param>
        public DocumentProxy(string baseAddress)
        {
            // Opens a channel to the caller's address after the base constructor has run.
            base.OpenChannel(baseAddress);
        }

        #endregion

        #region IDocumentManager Members

        /// <summary>
        /// Implementation of IDocumentManager::DeleteDocument method
        /// </summary>
        /// <param name="docId"></param>
        /// <returns></returns>
        public bool DeleteDocument(string docId)
        {
            // The document id is a string here, while GetDocument takes a Guid. Public, so it is
            // callable on the proxy type directly.
            return Invoke<bool>("DeleteDocument", docId);
        }

        /// <summary>
        /// Method to get the export document
        /// </summary>
        /// <param name="documentId">Document Id of the document that needs to be fetched</param>
        /// <returns>Export document object with the specified identifier</returns>
        Document IDocumentManager.GetDocument(Guid documentId)
        {
            // Explicit implementation, reachable only through IDocumentManager.
            return Invoke<Document>("GetDocument", documentId);
        }

        /// <summary>
        /// Method to get the list of documents by person and practice
        /// </summary>
        /// <param name="personId">Person who has documents for the practice</param>
        /// <param name="practiceId">Practice that has documents which has been sent by the person</param>
        /// <returns>List of documents submitted by the person to the practice</returns>
        Document[] IDocumentManager.GetDocumentsByPracticePerson(Guid personId, Guid practiceId)
        {
            // Argument order is person first, then practice, which is the reverse of several
            // master data calls.
            return Invoke<Document[]>("GetDocumentsByPracticePerson", personId, practiceId);
        }

        /// <summary>
        /// Method for posting the export document to the device that shall be later imported
        /// </summary>
        /// <param name="document">Export document object that houses the document to be posted to the device</param>
        /// <returns>True if the document is posted successfully</returns>
        bool IDocumentManager.PostDocument(ExportDocument document)
        {
            // The ExportDocument is serialized whole, so its size counts against the binding's
            // message limits.
            return Invoke<bool>("PostDocument", document);
        }

        /// <summary>
        /// Method for posting the phr export document to the device that shall be later imported
        /// </summary>
        /// <param name="document">Export document object that houses the document to be posted to the device</param>
        /// <returns>True if the document is posted successfully</returns>
        bool IDocumentManager.PostPhrDocument(ExportDocument document)
        {
            // Same shape as PostDocument but sent to a separate operation for PHR documents.
            return Invoke<bool>("PostPhrDocument", document);
        }

        #endregion
    }
}
