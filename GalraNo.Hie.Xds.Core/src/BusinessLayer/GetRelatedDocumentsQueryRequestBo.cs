/*
 * Names one document by unique id or UUID and filters what relates to it by association types and
 * document entry types, with an optional metadata level.
 */
using System.Collections.Generic;
using GalraNo.Hie.Xds.Core.Constants;

namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    public class GetRelatedDocumentsQueryRequestBo : BaseQueryRequestBo
    {
        public string DocumentId { get; set; }
        public string DocumentUuid { get; set; }
        public List<string> AssociationTypes { get; set; }
        public string HomeCommunityId { get; set; }
        public int? MetadataLevel { get; set; }
        public List<string> DocumentEntryTypes { get; set; }
    }
}
