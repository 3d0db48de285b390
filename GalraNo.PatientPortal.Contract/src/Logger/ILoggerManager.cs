/*
 * LogData is void but not marked IsOneWay, so WCF callers still wait for the reply and can see
 * faults.
 */
using System.ServiceModel;
using GalraNo.iFX.Contract;

namespace GalraNo.PatientPortal.Contract.Logger
{
	[ServiceContract(Namespace = "http://www.galrano.com/PatientPortal")]
	public interface ILoggerManager : IService
	{
        [OperationContract]
        void LogData(PublicApiLog log);
	}
}
