using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Contracts.MirthServices.DataContracts
{
    public class HpdSearchProviderRequestInfo
    {
    }

}
