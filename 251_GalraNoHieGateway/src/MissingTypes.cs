using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway
{
    public class ServiceEndpointInfo
    {
        public bool VerifyThumbprint { get; set; }
        public bool VerifyRemoteCertificate { get; set; }
        public string ExpectedServerCertificateName { get; set; }
    }

}
