/*
 * A request object carrying a single service id string.
 */
using System.Data.Linq;
using GalraNo.Hie.Gateway.Db;

namespace GalraNo.Hie.Gateway.HpdServices
{
    public class GetRelationshipByServiceIdRequest
    {
        public string ServiceId { get; set; }
    }
}
