using System.Runtime.Serialization;
using GalraNo.Hie.Configuration.Attributes;

namespace GalraNo.Hie.Configuration.ConfigSections
{
    /// <summary>
    /// Where and how a message is sent: address, port, timeout, transport and TLS security.
    /// </summary>
    [DataContract(Namespace = "")]
    [DependencyValidation]
    public class TransportElement
    {
        [DataMember]
        public string Ip { get; set; }

        [DataMember]
        public int Port { get; set; }

        [DataMember]
        public int Timeout { get; set; }

        [DataMember]
        public TransportType? TransportType { get; set; }

        [DataMember]
        public int NumRetries { get; set; }

        [DataMember]
        public int SleepBetweenRetries { get; set; }

        [DataMember]
        public bool UseTls { get; set; }

        [DataMember]
        public SecurityElement Security { get; set; }
    }

    /// <summary>
    /// The local certificate and the checks made on the remote one.
    /// </summary>
    [DataContract(Namespace = "")]
    [DependencyValidation]
    public class SecurityElement
    {
        [DataMember]
        public string CertificateName { get; set; }

        [DataMember]
        public string CertificateThumbPrint { get; set; }

        [DataMember]
        public bool VerifyRemoteCertificate { get; set; }

        [DataMember]
        public RemoteCertificateDetails RemoteCertificateDetails { get; set; }
    }

    /// <summary>
    /// What the remote certificate must show.
    /// </summary>
    [DataContract(Namespace = "")]
    public class RemoteCertificateDetails
    {
        [DataMember]
        public string IssuerName { get; set; }

        [DataMember]
        public string TargetCn { get; set; }

        [DataMember]
        public string Thumprint { get; set; }

        [DataMember]
        public bool BypassThumbprintValidation { get; set; }
    }
}
