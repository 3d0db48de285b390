/*
 * Holds one document's identifiers, its home community and a version that may be null.
 */
namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    public class DocumentMetadataInfoBo
    {
        public string DocumentId { get; set; }
        public string DocumentUuid { get; set; }
        public string HomeCommunityId { get; set; }
        public int? DocumentVersion { get; set; }
    }
}
