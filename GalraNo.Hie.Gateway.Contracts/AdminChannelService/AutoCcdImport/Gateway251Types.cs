using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Contracts.AdminChannelService.AutoCcdImport
{
    public class AutoCcdImportCnfgDto
    {
        public List<AutoCcdImportPracDto> Practices { get; set; }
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

    /// <summary>A practice an automatic CCD import configuration covers.</summary>
    public class AutoCcdImportPracDto
    {
        public Guid UniqId { get; set; }
        public int ConfigurationId { get; set; }
        public string PracticeId { get; set; }
        public string PracticeName { get; set; }
        public int ModifiedBy { get; set; }
        public int CreatedBy { get; set; }
    }
}
