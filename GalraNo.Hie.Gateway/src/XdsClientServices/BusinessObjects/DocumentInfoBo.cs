/*
 * Holds the identifiers that locate one document: always its document id, optionally a repository
 * id, and a home community id that only the property setter fills.
 */
namespace GalraNo.Hie.Gateway.XdsClientServices.BusinessObjects
{
    public class DocumentInfoBo
    {
        public DocumentInfoBo() { }

        public DocumentInfoBo(string documentId)
        {
            DocumentId = documentId;
        }

        public DocumentInfoBo(string documentId, string repositoryId)
        {
            DocumentId = documentId;
            RepositoryId = repositoryId;
        }

        public string DocumentId { get; set; }
        public string RepositoryId { get; set; }
        public string HomeCommunityId { get; set; }
    }
}
