/*
 * Declares a patient find that takes a PDQ query request and the user context, and returns a PDQ
 * response.
 */
using GalraNo.Hie.Gateway.BusinessObjects;
using GalraNo.Hie.Model.PatientServices.Server;

namespace GalraNo.Hie.Gateway.PixManagerServices.BusinessLogic
{
    public interface IPixManagerBusinessLogic
    {
        PdqQueryResponseBo FindPatient(PdqQueryRequestBo request, UserContextBo userContextBo);
    }
}
