/*
 * Defines the data sent with a request: a message contract whose body carries a session header,
 * and that header's data contract of access token, session id and instance GUID.
 */
using System;
using System.ServiceModel;
using System.Runtime.Serialization;


namespace GalraNo.iFX.Contract
{
    [MessageContract]
    public class MessageRequestBase
    {

        [MessageBodyMember]
        public SessionHeader GalraNoSessionHeader;
    }

    [DataContract(Namespace = "GalraNo.iFX.Contract", Name = "SessionHeader")]
    public class SessionHeader
    {
        /// <summary>
        /// Gets or sets the value of the AccessToken
        /// </summary>
        [DataMember]
        public string AccessToken { get; set; }

        [DataMember]
        public string SessionId { get; set; }

        [DataMember]
        public Guid InstanceId { get; set; }
    }
}
