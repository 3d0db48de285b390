/*
 * Request naming objects by a list of UUIDs, with a single home community id.
 */
using System.Collections.Generic;
using GalraNo.Hie.Xds.Core.Constants;

namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    public class GetAssociationsQueryRequestBo : BaseQueryRequestBo
    {
        public List<string> Uuids { get; set; }

        public string HomeCommunityId { get; set; }
    }
}
