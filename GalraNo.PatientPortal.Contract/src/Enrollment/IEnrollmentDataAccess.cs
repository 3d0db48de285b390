/*
 * Storage-side enrollment: token validation, completing an account enrollment, enrolling in or
 * leaving a practice, enrollment settings per practice or enterprise, and pending-enrollment
 * lookups.
 */
using System;
using System.ServiceModel;

namespace GalraNo.PatientPortal.Contract.Enrollment
{
	[ServiceContract(Namespace = "http://www.galrano.com/PatientPortal")]
	public interface IEnrollmentDataAccess 
	{
		EnrollmentToken EnrollmentValidation(TokenEnrollmentValidationRequest tokenEnrollmentValidationRequest);
		/// <summary>
		/// Takes only the token and email address. The manager version also takes an attempt count
		/// and an account id.
		/// </summary>
		EnrollmentToken NewPracticeEnrollmentValidation(string securityToken, string emailAddress);
		EnrollmentResult CompleteEnrollment(AccountEnrollmentData accountEnrollmentData);
		/// <summary>
		/// updatePatientAccount has no manager counterpart.
		/// </summary>
		bool updatePatientAccount(AccountEnrollmentData accountEnrollmentData);
		bool UnenrollFromPractice(Guid personId, Guid practiceId);
		bool EnrollNewPractice(PracticeEnrollmentData practiceEnrollmentData);
        EnrolmentSettings GetEnrolmentSettings(Guid practiceId);
	    EnrolmentSettings GetEnterpriseEnrolmentSettings(Guid enterpriseId);
	    SelfEnrollPractice[] GetEnterprisePracticesForSelfEnrol(Guid enterpriseId);
		bool CreatePatientInitiatedEnrollment(EnrollmentData patientInitiatedEnrollmentData);
        EnrollmentDetail[] GetEnrollmentDetail(Guid personId, Guid practiceId);
        /// <summary>
        /// enrollmentStatus is a plain int, so nothing here limits it to an enum range.
        /// </summary>
        EnrollmentDetail[] GetPendingEnrollmentsByPerson(Guid personId, int enrollmentStatus);
        bool DeclinePendingEnrollment(Guid[] enrollmentIds);
        bool CreateEnrollment(Guid personId, Guid practiceId);
	}
}
