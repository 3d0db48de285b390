/*
 * Serializable header carrying a single endpoint name, which is null unless set.
 */
using System.Runtime.Serialization;

using GalraNo.NextMD.Practice;

namespace GalraNo.Research.Foothold.Contracts
{
    [DataContract]
    public class EndpointHeader
    {
        [DataMember]
        public string Name { get; set; }
    }
}
