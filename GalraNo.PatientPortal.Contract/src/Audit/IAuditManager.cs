/*
 * Publishes the same InsertAuditInfo signature as IAuditDataAccess as a WCF operation.
 */
using System.ServiceModel;
using GalraNo.iFX.Contract;

namespace GalraNo.PatientPortal.Contract.Audit
{
	[ServiceContract(Namespace = "http://www.galrano.com/PatientPortal")]
	public interface IAuditManager : IService
	{
		[OperationContract] bool InsertAuditInfo(AuditEntry entry);
	}
}
