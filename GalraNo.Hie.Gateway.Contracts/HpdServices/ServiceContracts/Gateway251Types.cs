using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Contracts.HpdServices.ServiceContracts
{

}

namespace GalraNo.Hie.Gateway.Contracts.HpdServices.ServiceContracts
{
    using System;
    using System.Collections.Generic;
    using System.ServiceModel;
    using System.ServiceModel.Channels;
    using GalraNo.Hie.Gateway.Contracts;
    using GalraNo.Hie.Gateway.Contracts.HpdServices.DataContracts;

    [ServiceContract]
    public interface IHpdService
    {
        [OperationContract]
        HpdSearchResponse SearchForProviders(SearchForProviderRequest request);

        [OperationContract]
        HpdSearchResponse SearchForOrganizations(SearchForOrganizationRequest request);

        [OperationContract]
        HpdGetEntityResponse GetProviderByDn(GetProviderByDnRequest request);

        [OperationContract]
        HpdGetEntityResponse GetOrganizationByDn(GetOrganizationByDnRequest request);

        [OperationContract]
        HpdGetEntityResponse GetProviderByServiceAddress(GetProviderByServiceAddressRequest request);
    }
}
