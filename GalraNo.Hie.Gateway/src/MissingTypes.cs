using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway
{
    public class ServiceEndpointInfo
    {
        public string ExpectedServerThumbprint { get; set; }
        public string ExpectedServerIssuerName { get; set; }
        public string CertificateThumbPrint { get; set; }
        public string Uri { get; set; }
        public bool VerifyThumbprint { get; set; }
        public bool VerifyRemoteCertificate { get; set; }
        public string ExpectedServerCertificateName { get; set; }
    }

}
