/*
 * Returns dashboard details for one person, or for several people under one account. includePast
 * is passed to both forms alike.
 */
using System;
using System.ServiceModel;
using GalraNo.iFX.Contract;

namespace GalraNo.PatientPortal.Contract.Dashboard
{
    [ServiceContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public interface IDashboardManager : IService
    {
        [OperationContract]
        DashboardDetails GetDashboardDetails(Guid personId, Guid accountId, bool includePast);

        [OperationContract]
        DashboardDetails GetDashboardDetailsForAll(Guid[] personIds, Guid accountId, bool includePast);
    }
}
