/*
 * Writes one AuditEntry and reports success as a bool.
 */
using System.ServiceModel;
namespace GalraNo.PatientPortal.Contract.Audit
{
	public interface IAuditDataAccess 
	{
		bool InsertAuditInfo(AuditEntry entry);
	}
}
