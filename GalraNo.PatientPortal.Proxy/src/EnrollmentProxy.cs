using System;
using GalraNo.iFX.Proxy;
using GalraNo.PatientPortal.Common.Infrastructure;
using GalraNo.PatientPortal.Contract.Enrollment;
using GalraNo.PatientPortal.Contract.MasterData;

namespace GalraNo.PatientPortal.Proxy
{
    /// <summary>
    /// Enrollment Proxy Class
    /// </summary>
    public sealed class EnrollmentProxy : PatientPortalProxyBase<IEnrollmentManager>, IEnrollmentManager
    {
        /// <summary>
        /// Initializes a new instance of the EnrollmentProxy class.
        /// </summary>
        public EnrollmentProxy()
        {
        }

        /// <summary>
        /// Initializes a new instance of the EnrollmentProxy class.
        /// </summary>
        /// <param name="baseAddress">base Address</param>
        public EnrollmentProxy(string baseAddress)
        {
            // Only this constructor opens a channel. An instance made with the parameterless
            // constructor has no channel open here.
            base.OpenChannel(baseAddress);
        }

        /// <summary>
        /// Token Enrollment Validation
        /// </summary>
        /// <param name="tokenEnrollmentValidationRequest">Token Enrollment Validation Request</param>
        /// <returns>Enrollment Token</returns>
        public EnrollmentToken EnrollmentValidation(TokenEnrollmentValidationRequest tokenEnrollmentValidationRequest)
        {
            // Each method forwards its arguments in declaration order under the operation name.
            // The server matches by that name, so the string and the argument order must change
            // together with the contract.
            return Invoke<EnrollmentToken>("EnrollmentValidation", tokenEnrollmentValidationRequest);
        }

        /// <summary>
        /// This method is being called only from Engine framework
        /// In this method the external token is validated on the basis of a ProviderID, EmailAddress.
        /// Also the counting of total enrollment attempts for validating token by external identity is being managed (maximum 3 are allowed).
        /// Response will return EnrollmentToken entity, you can access the PatientId and PracticeId from EnrollmentToken.
        /// </summary>
        /// <param name="securityToken">security Token</param>
        /// <param name="emailAddress">email Address</param>
        /// <param name="attempts">attempts</param>
        /// <param name="accountId">Account Id</param>
        /// <returns>Enrollment Token</returns>
        public EnrollmentToken NewPracticeEnrollmentValidation(string securityToken, string emailAddress, int attempts, Guid accountId)
        {
            // The attempt count is sent to the server, which the summary says enforces the limit
            // of three. This proxy does not check or increment it.
            return Invoke<EnrollmentToken>("NewPracticeEnrollmentValidation", securityToken, emailAddress, attempts, accountId);
        }

        /// <summary>
        /// Completes the CompleteEnrollment from patient portal. 
        /// This is accessible only to patientportal user and service account.
        /// </summary>
        /// <param name="accountEnrollmentData">Account Enrollment Data</param>
        /// <returns>Enrollment Result</returns>
        public EnrollmentResult CompleteEnrollment(AccountEnrollmentData accountEnrollmentData)
        {
            // Access rules stated in the summary are enforced remotely; the proxy forwards the
            // data unchanged.
            return Invoke<EnrollmentResult>("CompleteEnrollment", accountEnrollmentData);
        }

        /// <summary>
        /// Un-Enroll From Practice
        /// </summary>
        /// <param name="personId">person Id</param>
        /// <param name="practiceId">Practice Id</param>
        /// <param name="accountId">Account Id</param>
        /// <param name="unenrollmentReason">unenrollment Reason</param>
        /// <returns>true or false</returns>
        public bool UnenrollFromPractice(Guid personId, Guid practiceId, Guid accountId, string unenrollmentReason)
        {
            // Four positional arguments are sent. Swapping personId and practiceId still compiles,
            // because both are Guid, but addresses the wrong records.
            return Invoke<bool>("UnenrollFromPractice", personId, practiceId, accountId, unenrollmentReason);
        }

        /// <summary>
        /// Enroll New Practice
        /// </summary>
        /// <param name="practiceEnrollmentData">Practice Enrollment Data</param>
        /// <returns>true or false</returns>
        public bool EnrollNewPractice(PracticeEnrollmentData practiceEnrollmentData)
        {
            // The result is passed back as the server returns it, with no local validation.
            return Invoke<bool>("EnrollNewPractice", practiceEnrollmentData);
        }

        /// <summary>
        /// Creates Patient Initiated Enrollment
        /// </summary>
        /// <param name="patientInitiatedEnrollmentData">Patient Initiated Enrollment Data</param>
        /// <returns>enrollment Result</returns>
        bool IEnrollmentManager.CreatePatientInitiatedEnrollment(EnrollmentData patientInitiatedEnrollmentData)
        {
            // This is an explicit interface implementation, so it is reachable only through an
            // IEnrollmentManager reference, for example one resolved from the container.
            return Invoke<bool>("CreatePatientInitiatedEnrollment", patientInitiatedEnrollmentData);
        }

        /// <summary>
        /// Get Data For Enrollment View
        /// </summary>
        /// <param name="request">Enrollment Request</param>
        /// <returns>Patient Initated Enrollment Data</returns>
        public PatientInitatedEnrollmentData GetDataForEnrollmentView(EnrollmentRequest request)
        {
            return Invoke<PatientInitatedEnrollmentData>("GetDataForEnrollmentView", request);
        }

        /// <summary>
        /// Get States from the Server
        /// </summary>
        /// <returns>array of States</returns>
        State[] IEnrollmentManager.GetStates()
        {
            // No arguments are sent. The server decides the contents of the returned list of
            // states.
            return Invoke<State[]>("GetStates");
        }

        /// <summary>
        /// Get the Enrolment Settings for the specific Pracice Id
        /// </summary>
        /// <param name="practiceId">Pracice Id</param>
        /// <returns>Object of EnrolmentSettings</returns>
        public EnrolmentSettings GetEnrolmentSettings(Guid practiceId)
        {
            // Practice-level settings. The enterprise-level equivalent is a separate operation
            // below, and the two must not be interchanged.
            return Invoke<EnrolmentSettings>("GetEnrolmentSettings", practiceId);            
        }

        /// <summary>
        /// Get Enterprise Enrolment Settings
        /// </summary>
        /// <param name="enterpriseId">enterprise Id</param>
        /// <returns>enrolment Settings</returns>
        public EnrolmentSettings GetEnterpriseEnrolmentSettings(Guid enterpriseId)
        {
            return Invoke<EnrolmentSettings>("GetEnterpriseEnrolmentSettings", enterpriseId);
        }

        /// <summary>
        /// Get Enterprise Practices For Self Enrol
        /// </summary>
        /// <param name="enterpriseId">enterprise Id</param>
        /// <returns>self Enroll Practice</returns>
        public SelfEnrollPractice[] GetEnterprisePracticesForSelfEnrol (Guid enterpriseId)
        {
            // The operation name keeps the contract's spelling, which differs from the usual
            // "Enroll". Correcting the spelling here alone would break the call.
            return Invoke<SelfEnrollPractice[]>("GetEnterprisePracticesForSelfEnrol", enterpriseId);
        }

        /// <summary>
        /// Gets list of enrollment status based on person id and practice id
        /// </summary>
        /// <param name="personId">person Id</param>
        /// <param name="enrollmentStatus">enrollment status</param>
        /// <returns>enrollment detail</returns>
        EnrollmentDetail[] IEnrollmentManager.GetPendingEnrollmentsByPerson(Guid personId, int enrollmentStatus)
        {
            // The status travels as a plain int, so its values must agree with the server's
            // meaning.
            return Invoke<EnrollmentDetail[]>("GetPendingEnrollmentsByPerson", personId, enrollmentStatus);
        }

        /// <summary>
        /// This method decline the pending enrollment
        /// </summary>
        /// <param name="enrollmentIds">enrollmentIds</param>
        /// <returns>true</returns>
        bool IEnrollmentManager.DeclinePendingEnrollment(Guid[] enrollmentIds)
        {
            // The array is wrapped so that it is sent as a single argument rather than spread into
            // separate arguments.
            return Invoke<bool>("DeclinePendingEnrollment", new object[] { enrollmentIds });
        }

        /// <summary>
        /// This function is used to add pending enrollments
        /// </summary>
        /// <param name="practiceEnrollmentData">practice Enrollment Data.</param>
        /// <returns>boolean value</returns>
        bool IEnrollmentManager.AddPendingEnrollment(PracticeEnrollmentData[] practiceEnrollmentData)
        {
            // The wrapping matters most here: a reference-type array could otherwise be taken as
            // the argument list itself under array covariance.
            return Invoke<bool>("AddPendingEnrollment", new object[] { practiceEnrollmentData });
        }

        /// <summary>
        /// this function is used to Accept Pending Enrollment
        /// </summary>
        /// <param name="personId">personId</param>
        /// <param name="practiceId">practiceId</param>
        /// <returns>true</returns>
        bool IEnrollmentManager.CreateEnrollment(Guid personId, Guid practiceId)
        {
            // Both Guids are passed explicitly in an object array, in the order the contract
            // expects.
            return Invoke<bool>("CreateEnrollment", new object[] { personId, practiceId});
        }
    }
}
