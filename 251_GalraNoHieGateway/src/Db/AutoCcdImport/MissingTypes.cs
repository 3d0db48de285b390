using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Db.AutoCcdImport
{
    public class AutoCcdImportCnfg
    {
        public int ConfigurationId { get; set; }
        public int ModifiedBy { get; set; }
        public int CreatedBy { get; set; }
    }

    public class AutoCcdImportPrac
    {
        public int ConfigurationId { get; set; }
        public int ModifiedBy { get; set; }
        public int CreatedBy { get; set; }
    }

}
