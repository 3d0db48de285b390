/*
 * Declares the patient operations: find, create, identifier lookup, update and merge. Each one
 * takes a request object plus the caller's user context. Create, update and merge all return the
 * same result type.
 */
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.Gateway.BusinessObjects;
using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;

namespace GalraNo.Hie.Gateway.PatientServices.BusinessLogic
{
    public interface IPatientServiceBusinessLogic
    {
        PdqSupplierResultsBo FindPatient(PdqBo findPatientBo, UserContextBo userContext);
        CreatePatientResultsBo CreatePatient(PatientFeedBo patientFeedBo, UserContextBo userContext);
        PixSupplierResultsBo GetPatientIdentifier(PixBo pixBo, UserContextBo userContext);
        CreatePatientResultsBo UpdatePatient(PatientFeedBo patientFeedBo, UserContextBo userContext);
        CreatePatientResultsBo MergePatient(PatientFeedBo patientFeedBo, UserContextBo userContext);
    }
}
