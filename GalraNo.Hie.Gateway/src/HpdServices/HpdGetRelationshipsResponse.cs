/*
 * Response to a relationship lookup: a status plus a list of HpdRelationship. HpdService checks
 * only for Failed and then iterates Value or indexes Value[0].
 */
using System.Collections.Generic;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.HpdServices.DataContracts;

namespace GalraNo.Hie.Gateway.HpdServices
{
    public class HpdGetRelationshipsResponse : MessageResponse<ServiceStatus, IList<HpdRelationship>>
    {
        public HpdGetRelationshipsResponse(ServiceStatus status) : base(status)
        {
        }

        public HpdGetRelationshipsResponse(ServiceStatus status, IList<HpdRelationship> value) : base(status, value)
        {
        }

        public HpdGetRelationshipsResponse(ServiceStatus status, IList<HpdRelationship> value, string message) : base(status, value, message)
        {
        }
    }
}
