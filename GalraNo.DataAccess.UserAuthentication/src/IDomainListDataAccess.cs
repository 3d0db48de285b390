/*
 * Declares the WCF service contract whose single operation returns the list of login domains.
 */
using System.Collections.Generic;
using System.ServiceModel;

namespace GalraNo.DataAccess.UserAuthentication
{
    [ServiceContract (Namespace="http://www.galrano.com")]
    public interface IDomainListDataAccess
    {
        [OperationContract]
        List<string> GetDomainList();
    }
}
