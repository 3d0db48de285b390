/*
 * Serializable pair of an enterprise identifier and its name, both strings that are null unless
 * set.
 */
using System.Runtime.Serialization;

namespace GalraNo.Research.Foothold.Contracts
{
    [DataContract]
    public class EnterpriseData
    {
        [DataMember]
        public string ID { get; set; }
        [DataMember]
        public string Name { get; set; }
    }
}
