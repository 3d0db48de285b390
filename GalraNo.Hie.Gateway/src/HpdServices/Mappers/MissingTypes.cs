using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.HpdServices.Mappers
{
    public enum AddressType
    {
    }

}
