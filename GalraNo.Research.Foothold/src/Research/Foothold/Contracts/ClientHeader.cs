/*
 * Serializable header pairing a location identifier with an enterprise identifier; both are null
 * unless set.
 */
using System.Runtime.Serialization;

namespace GalraNo.Research.Foothold.Contracts
{
    [DataContract]
    public class ClientHeader
    {
        [DataMember]
        public string LocationId { get; set; }
        [DataMember]
        public string EnterpriseID { get; set; }
    }
}
