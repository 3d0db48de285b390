/*
 * Names one document, by unique id or UUID, together with its home community id.
 */
namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    public class GetFoldersForDocumentQueryRequestBo : BaseQueryRequestBo 
    {
        public string DocumentId { get; set; }
        public string DocumentUuid { get; set; }
        public string HomeCommunityId { get; set; }
    }
}
