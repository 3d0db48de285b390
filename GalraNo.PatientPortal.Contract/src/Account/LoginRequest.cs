/*
 * Carries a portal sign-in attempt as a data contract: the credentials plus the client's network
 * address, host name and language details, all as plain strings with no validation here.
 */
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.Account
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class LoginRequest : IExtensibleDataObject
    {
        public ExtensionDataObject ExtensionData { get; set; }

        [DataMember]
        public string Username { get; set; }

        [DataMember]
        public string Password { get; set; }

        [DataMember]
        public string IpAddress { get; set; }

        [DataMember]
        public string DnsName { get; set; }

        [DataMember]
        public string LanguageInfo { get; set; }
    }
}
