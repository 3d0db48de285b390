/*
 * Holds the result for one retrieved document: its identifiers, content bytes, error text and
 * code, plus the new document and repository ids. The constructors set only identifiers and error
 * fields. Content, HomeCommunityId and the New* properties stay null until a caller assigns them.
 */
namespace GalraNo.Hie.Gateway.XdsClientServices.BusinessObjects
{
    public class RetrieveDocumentBo
    {
        public RetrieveDocumentBo(string documentId, string repositoryId, string error)
        {
            DocumentId = documentId;
            RepositoryId = repositoryId;
            Error = error;
        }

        /// <summary>
        /// docInfo is dereferenced at once, so a null argument throws NullReferenceException;
        /// ErrorCode stays null with this overload.
        /// </summary>
        public RetrieveDocumentBo(DocumentInfoBo docInfo, string error)
        {
            DocumentId = docInfo.DocumentId;
            RepositoryId = docInfo.RepositoryId;
            Error = error;
        }

        public RetrieveDocumentBo(DocumentInfoBo docInfo, string error, string errorCode)
        {
            DocumentId = docInfo.DocumentId;
            RepositoryId = docInfo.RepositoryId;
            Error = error;
            ErrorCode = errorCode;
        }

        /// <summary>
        /// Leaves every property null, for filling by object initializer or setters.
        /// </summary>
        public RetrieveDocumentBo()
        {
        }

        public string DocumentId { get; set; }

        public byte[] Content { get; set; }

        public string Error { get; set; }

        public string RepositoryId { get; set; }

        public string HomeCommunityId { get; set; }

        public string NewDocumentId { get; set; }

        public string NewRepositoryId { get; set; }

        public string ErrorCode { get; set; }
    }
}
