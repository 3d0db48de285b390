/*
 * Serializable header carrying only a user name, which is null unless set.
 */
using System.Runtime.Serialization;

namespace GalraNo.Research.Foothold.Contracts
{
    [DataContract]
    public class SessionHeader
    {
        [DataMember]
        public string UserName { get; set; }
    }
}
