/*
 * Stores one PublicApiLog entry and returns nothing to the caller.
 */
using System.ServiceModel;
namespace GalraNo.PatientPortal.Contract.Logger
{
	[ServiceContract(Namespace = "http://www.galrano.com/PatientPortal")]
	public interface ILoggerDataAccess 
	{
        void LogData(PublicApiLog log);
	}
}
