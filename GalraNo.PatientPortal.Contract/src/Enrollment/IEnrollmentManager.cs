/*
 * WCF enrollment operations. Most mirror IEnrollmentDataAccess, but several take extra context the
 * data-access contract lacks, and some (view data, states, batch pending enrollments) exist only
 * here.
 */
using System;
using System.ServiceModel;
using GalraNo.iFX.Contract;

namespace GalraNo.PatientPortal.Contract.Enrollment
{
	[ServiceContract(Namespace = "http://www.galrano.com/PatientPortal")]
	public interface IEnrollmentManager : IService
	{
		[OperationContract] EnrollmentToken EnrollmentValidation(TokenEnrollmentValidationRequest tokenEnrollmentValidationRequest);
		/// <summary>
		/// attempts and accountId are extra inputs compared with the data-access call.
		/// </summary>
		[OperationContract] EnrollmentToken NewPracticeEnrollmentValidation(string securityToken, string emailAddress, int attempts, Guid accountId);
		[OperationContract]	EnrollmentResult CompleteEnrollment(AccountEnrollmentData accountEnrollmentData);
		/// <summary>
		/// Adds the acting account id and an unenrollment reason string.
		/// </summary>
		[OperationContract] bool UnenrollFromPractice(Guid personId, Guid practiceId, Guid accountId, string unenrollmentReason);
		[OperationContract] bool EnrollNewPractice(PracticeEnrollmentData practiceEnrollmentData);
        [OperationContract] PatientInitatedEnrollmentData GetDataForEnrollmentView(EnrollmentRequest request);
        [OperationContract] EnrolmentSettings GetEnrolmentSettings(Guid practiceId);
	    [OperationContract] EnrolmentSettings GetEnterpriseEnrolmentSettings(Guid enterpriseId);
	    [OperationContract] SelfEnrollPractice[] GetEnterprisePracticesForSelfEnrol(Guid enterpriseId);
		[OperationContract] bool CreatePatientInitiatedEnrollment(EnrollmentData patientInitiatedEnrollmentData);
        /// <summary>
        /// Fully qualified because State lives in the MasterData namespace, which is not imported
        /// here.
        /// </summary>
        [OperationContract] GalraNo.PatientPortal.Contract.MasterData.State[] GetStates();
        [OperationContract] EnrollmentDetail[] GetPendingEnrollmentsByPerson(Guid personId, int enrollmentStatus);
        [OperationContract] bool DeclinePendingEnrollment(Guid[] enrollmentIds);
		/// <summary>
		/// Takes an array, so several practice enrollments go in one call.
		/// </summary>
		[OperationContract] bool AddPendingEnrollment(PracticeEnrollmentData[] practiceEnrollmentData);
        [OperationContract] bool CreateEnrollment(Guid personId, Guid practiceId);
	}
}
