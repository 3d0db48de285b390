/*
 * Declares a patient search that returns a string result, and a separate audit call that records
 * whether the search succeeded.
 */
using GalraNo.Hie.Gateway.BusinessObjects;
using GalraNo.Hie.Model.PatientServices.Server;

namespace GalraNo.Hie.Gateway.PixManagerServices
{
    public interface IPixManagerServiceProvider
    {
        string FindPatients(PdqQueryRequestBo request, UserContextBo userContextBo);
        void AuditFindPatients(bool success, UserContextBo userContextBo, PdqQueryRequestBo request);
    }
}
