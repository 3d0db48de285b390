using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Db.ConfigurationOptions
{
    public class ConfigurationOptions
    {
    }

}
