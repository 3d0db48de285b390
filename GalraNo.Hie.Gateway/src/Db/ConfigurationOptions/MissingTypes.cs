using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Db.ConfigurationOptions
{
    public class ConfigurationOptions
    {
        public string AppName { get; set; }
        public string KeyName { get; set; }
        public string InstanceName { get; set; }
        public string OptionValue { get; set; }
        public int CreatedBy { get; set; }
        public int ModifiedBy { get; set; }
        public DateTime ModifyTimestamp { get; set; }
    }

}
