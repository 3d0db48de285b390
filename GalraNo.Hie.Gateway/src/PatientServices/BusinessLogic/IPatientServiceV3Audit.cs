using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.Model;
using GalraNo.Hie.Gateway.BusinessObjects;
using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;

namespace GalraNo.Hie.Gateway.PatientServices.BusinessLogic
{
    /// <summary>
    /// Audits V3 patient queries.
    /// </summary>
    public interface IPatientServiceV3Audit
    {
        /// <summary>
        ///     Audit the results of a FindPatient query
        /// </summary>
        /// <param name="success">This parameter must be true if the operation succeeds.</param>
        /// <param name="userContext">The user's context.</param>
        /// <param name="result">The result of the FindPatient query operation.</param>
        /// <param name="query">The query to use for auditing.</param>
        void AuditFindPatient(bool success, UserContextBo userContext, PatientBo[] result, PrpaIn201305Uv02Request query);
    }
}
