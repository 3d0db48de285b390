using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits
{
    public class WebConfigHelper
    {
    }

}
