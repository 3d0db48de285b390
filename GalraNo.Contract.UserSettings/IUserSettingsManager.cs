using System.Collections.Generic;
using System.ServiceModel;
using GalraNo.Contract.OrganizationalUnits;
using GalraNo.iFX.Contract;

namespace GalraNo.Contract.UserSettings
{
    /// <summary>The current user's settings and the organizational units open to the user.</summary>
    [ServiceContract(Namespace = "http://www.galrano.com")]
    public interface IUserSettingsManager : IService
    {
        [OperationContract]
        UserSettings Get();

        [OperationContract]
        IEnumerable<Enterprise> GetEnterprises();

        [OperationContract]
        IEnumerable<Practice> GetPractices(IEnumerable<Enterprise> enterprises, string filter);

        [OperationContract]
        IEnumerable<Location> GetLocations();
    }
}
