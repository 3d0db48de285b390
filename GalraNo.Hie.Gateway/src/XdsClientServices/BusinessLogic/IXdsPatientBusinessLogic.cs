/*
 * Declares patient identifier lookups from Pix, an external id match that also yields a
 * DomainPatientId through its out parameter, and patient creation.
 */
using GalraNo.Hie.Gateway.BusinessObjects;
using GalraNo.Hie.Gateway.Contracts;

namespace GalraNo.Hie.Gateway.XdsClientServices.BusinessLogic
{
    public interface IXdsPatientBusinessLogic
    {
        string GetPatientIdentifierFromPix(UserContextBo userContextBo);
        bool MatchExternalIdFromPix(UserContextBo userContext, out DomainPatientId domainPatientId);
        string CreateAndGetPatient(UserContextBo userContextBo);
    }
}
