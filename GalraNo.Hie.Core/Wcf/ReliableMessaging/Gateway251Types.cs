using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Core.Wcf.ReliableMessaging
{
    public interface IAckBroker
    {
    }

}
