using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v58
{
    public interface ICertificateStoreRepository
    {
    }

}
