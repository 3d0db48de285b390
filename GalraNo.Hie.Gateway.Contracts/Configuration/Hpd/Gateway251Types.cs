using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Contracts.Configuration.Hpd
{
    public class Hpd
    {
        public string DirectoryOrganizationName { get; set; }
        public string HpdServiceUri { get; set; }
        public GalraNo.Hie.Configuration.ConfigSections.SecurityElement Security { get; set; }
    }

}
