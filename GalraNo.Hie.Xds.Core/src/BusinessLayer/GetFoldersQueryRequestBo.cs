/*
 * Names folders by lists of unique ids and UUIDs within a single home community id.
 */
using GalraNo.Hie.Xds.Core.Constants;
using System.Collections.Generic;

namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    public class GetFoldersQueryRequestBo : BaseQueryRequestBo
    {
        public List<string> UniqueIds { get; set; }
        public List<string> Uuids { get; set; }
        public string HomeCommunityId { get; set; }
    }
}
