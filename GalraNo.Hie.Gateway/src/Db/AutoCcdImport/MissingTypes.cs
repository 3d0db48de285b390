using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Db.AutoCcdImport
{
    public class AutoCcdImportCnfg
    {
        public int ConfigurationId { get; set; }
        public int ExternalSystemId { get; set; }
        public string ImportMode { get; set; }
        public int ModifiedBy { get; set; }
        public int CreatedBy { get; set; }
    }

    public class AutoCcdImportPrac
    {
        public Guid UniqId { get; set; }
        public int ConfigurationId { get; set; }
        public int ModifiedBy { get; set; }
        public int CreatedBy { get; set; }
    }

    /// <summary>A row of the automatic CCD import log.</summary>
    public class AutoCcdImportLog
    {
    }
}
