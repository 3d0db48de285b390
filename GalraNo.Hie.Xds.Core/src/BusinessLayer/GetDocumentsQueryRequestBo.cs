/*
 * Names documents by unique id and UUID lists in one home community, with an optional nullable
 * metadata level.
 */
using System.Collections.Generic;
using GalraNo.Hie.Xds.Core.Constants;

namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    public class GetDocumentsQueryRequestBo : BaseQueryRequestBo
    {
        public List<string> DocumentIds { get; set; }
        public List<string> DocumentUuids { get; set; }
        public string HomeCommunityId { get; set; }
        public int? MetadataLevel { get; set; }
    }
}
