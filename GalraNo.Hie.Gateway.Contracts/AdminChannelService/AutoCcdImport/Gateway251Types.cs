using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Contracts.AdminChannelService.AutoCcdImport
{
    public class AutoCcdImportCnfgDto
    {
        public int ExternalSystemId { get; set; }
        public string ImportMode { get; set; }
        public string ExternalSystemName { get; set; }
        public int ConfigurationId { get; set; }
    }

    public class AutoCcdImportLogDto
    {
    }

    public class AutoCcdImportRequest
    {
    }

}
