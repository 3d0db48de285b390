/*
 * Names objects by a UUID list in one home community, shaped like the associations request.
 */
using GalraNo.Hie.Xds.Core.Constants;
using System.Collections.Generic;

namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    public class GetSubmissionSetsQueryRequestBo : BaseQueryRequestBo
    {
        public List<string> Uuids { get; set; }

        public string HomeCommunityId { get; set; }
    }
}
