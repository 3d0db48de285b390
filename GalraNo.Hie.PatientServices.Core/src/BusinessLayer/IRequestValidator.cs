/*
 * Declares the checks for patient create, update and merge requests and for PIX and PDQ queries,
 * each answering with a bool, plus a list of string errors alongside.
 */
using System.Collections.Generic;
using GalraNo.Hie.Model.PatientServices.Server;

namespace GalraNo.Hie.PatientServices.Core.BusinessLayer
{
    public interface IRequestValidator
    {
        List<string> Errors { get; }
        bool IsValidCreatePatientRequest(CreateOrUpdatePatientRequestBo request);
        bool IsValidUpdatePatientRequest(CreateOrUpdatePatientRequestBo request);
        bool IsValidMergePatientRequest(MergePatientRequestBo request);
        bool IsValidPixQueryRequest(PixQueryRequestBo request);
        bool IsValidPdqQueryRequest(PdqQueryRequestBo request, bool isInbound = false);
    }
}
