using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Contracts.Configuration.Hpd
{
    public class Hpd
    {
    }

}
