/*
 * WCF service contract that lets remote clients fetch the available domain names.
 */
using System.Collections.Generic;
using System.ServiceModel;

namespace GalraNo.Engine.UserAuthentication
{
    [ServiceContract(Namespace = "http://www.vendor.example")]
    public interface IDomainListEngine
    {
        [OperationContract]
        List<string> GetDomainList();
    }
}
