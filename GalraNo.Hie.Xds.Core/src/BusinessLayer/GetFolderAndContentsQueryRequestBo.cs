/*
 * Names one folder by UUID or unique id in a home community and narrows its document entries by
 * format, confidentiality and type lists.
 */
using System.Collections.Generic;
using GalraNo.Hie.Xds.Core.Constants;

namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    public class GetFolderAndContentsQueryRequestBo : BaseQueryRequestBo
    {
        public string Uuid { get; set; }
        public string UniqueId { get; set; }
        public List<string> DocumentEntryFormatCode { get; set; }
        public List<string> DocumentEntryConfidentialityCode { get; set; }
        public string HomeCommunityId { get; set; }
        public List<string> DocumentEntryTypes { get; set; }
    }
}
