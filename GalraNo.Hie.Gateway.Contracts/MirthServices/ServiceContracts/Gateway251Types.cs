using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Contracts.MirthServices.ServiceContracts
{

}

namespace GalraNo.Hie.Gateway.Contracts.MirthServices.ServiceContracts
{
    using System;
    using System.Collections.Generic;
    using System.ServiceModel;
    using System.ServiceModel.Channels;
    using GalraNo.Hie.Gateway.Contracts;
    using GalraNo.Hie.Gateway.Contracts.MirthServices.DataContracts;

    [ServiceContract]
    public interface IMirthProxyService
    {
        [OperationContract]
        bool HpdSearchEnabled(HpdSearchProviderRequestInfo request);

        [OperationContract]
        HpdSearchResult SearchHpdProviders(HpdSearchProviderRequestInfo request);
    }
}
