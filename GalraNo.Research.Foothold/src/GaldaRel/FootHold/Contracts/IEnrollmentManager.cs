using System.ServiceModel;

using GalraNo.GaldaRel.Contracts;
using GalraNo.Research.Foothold.Contracts;

namespace GalraNo.GaldaRel.FootHold.Contracts
{
    [ServiceContract(Namespace = "http://www.routing.example/Research/Foothold", Name = "EnrollmentManager")]
    public interface IEnrollmentManager
    {
        [OperationContract]
        SSOEnrollResultContract CreateClientEnrollment(string personNumber, string siteId, string nxPracticeId);

        [OperationContract]
        SSOEnrollResultContract CreateClientEnrollmentByExternalId(string externalId, string siteId, string nxPracticeId);

        [OperationContract]
        SSOEnrollResultContract CreateClientEnrollmentByExternalIdExtTable(string externalId, string siteId, string nxPracticeId);

        [OperationContract]
        SSOEnrollResultContract CreateClientEnrollmentByExtIDandDOB(string externalId, string siteId, string nxPracticeId, string dob, bool bUseDOB);

        [OperationContract]
        SSOEnrollResultContract CreateAndEnroll(string externalId, string extsiteId, string siteId, string nxPracticeId, string firstname, string lastname, string dob, string phone, string gender, int userid);

        [OperationContract]
        SSOEnrollResultContract getPatientByExternalID(string externalId, string siteId, string nxPracticeId, string dob, bool bUseDOB);

        [OperationContract]
        bool PilanroVo();
    }
}
