/*
 * Declares a factory that supplies the patient service business logic.
 */
using GalraNo.Hie.Gateway.PatientServices.BusinessLogic;

namespace GalraNo.Hie.Gateway.PatientServices
{
    public interface IPatientServiceBusinessLogicFactory
    {
        IPatientServiceBusinessLogic GetBusinessLogic();
    }
}
