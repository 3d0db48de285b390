/*
 * Checks patient consent and links a local person to the patient identifier held by the external
 * patient service, creating the patient there when none is found. Local person data comes from the
 * cross-reference DAO. Remote calls go through two service proxies that the service factory
 * creates on first use; they are then reused for the object's lifetime. MatchExternalIdFromPix
 * calls GetPatientIdentifierFromPix, which falls back to CreateAndGetPatient. Service errors
 * surface as plain Exception carrying the service message.
 */
using System;
using System.Collections.Generic;

using System.Linq;
using GalraNo.Hie.Core.Extensions;

using GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts;
using GalraNo.Hie.Gateway.XdsClientServices.Dao;

namespace GalraNo.Hie.Gateway.XdsClientServices.BusinessLogic
{
    /// <summary>
    /// XdsPatientBusinessLogic class.
    /// </summary>
    public class XdsPatientBusinessLogic : IXdsPatientBusinessLogic
    {
        private readonly IPersonExternalXrefDao dao;
        private readonly IServiceFactory serviceFactory;
        private GalraNo.Hie.Gateway.Contracts.GalraNoServices.ServiceContracts.IGalraNoService galraNoService;
        private GalraNo.Hie.Gateway.Contracts.PatientServices.ServiceContracts.IPatientService patientService;

        /// <summary>
        /// Created on first access and cached in the field above, so only the first call reaches
        /// the factory.
        /// </summary>
        private GalraNo.Hie.Gateway.Contracts.GalraNoServices.ServiceContracts.IGalraNoService GalraNoService
        {
            get { return galraNoService ?? (galraNoService = serviceFactory.CreateGalraNoService()); }
        }

        private GalraNo.Hie.Gateway.Contracts.PatientServices.ServiceContracts.IPatientService PatientService
        {
            get { return patientService ?? (patientService = serviceFactory.CreatePatientService()); }
        }

        /// <summary>
        /// Both dependencies are required. No service is created here, so construction makes no
        /// remote call.
        /// </summary>
        public XdsPatientBusinessLogic(IPersonExternalXrefDao dao, IServiceFactory serviceFactory)
        {
            if (dao == null)
            {
                throw new ArgumentNullException("dao");
            }
            if (serviceFactory == null)
            {
                throw new ArgumentNullException("serviceFactory");
            }
            this.dao = dao;
            this.serviceFactory = serviceFactory;
        }

        /// <summary>
        /// Reports failure only by throwing: a non-success status rethrows the service message, and
        /// a successful reply without consent also throws. Returning normally means consent exists
        /// for at least one listed practice. practices must be non-null because it is copied with
        /// ToList.
        /// </summary>
        public void ValidateConsent(Guid personId, string externalSystemId, IEnumerable<string> practices, HieConsentType accessType)
        {
            // The app identifier is the current UTC time, formatted with the invariant culture and
            // encrypted by NGRijndael, so its value differs on each call.
            var result = GalraNoService.PatientConsentedForAnyPractice(
                new PatientConsentedForAnyPracticeRequest
                    {
                        ConsentType = accessType,
                        PersonId = personId,
                        Practices = practices.ToList(),
                        UserContext =
                            new Contracts.UserContextDto
                            {
                                AppIdentifier =
                                    GalraNo.Core.Cryptography.NGRijndael.Encrypt(
                                        DateTime.Now.ToUniversalTime().ToString(
                                        System.Globalization.CultureInfo.InvariantCulture), "APP_IDENTIFIER_KEY_PLACEHOLDER"),
                                ExternalSystemId = externalSystemId
                            }
                    });

            if (result.Status != Contracts.ServiceStatus.Success)
            {
                throw new Exception(result.Message);
            }
            if (!result.HasConsent)
            {
                throw new Exception("Patient has no recorded consent to share this information");
            }
        }

        /// <summary>
        /// Returns true only when the locally stored external id is non-empty and equals the
        /// looked-up id under case-sensitive string equality. The out value is always built from
        /// the looked-up id, even on a mismatch. The lookup may create the patient remotely as a
        /// side effect. ExternalSystemId must convert to an int.
        /// </summary>
        public bool MatchExternalIdFromPix(Gateway.BusinessObjects.UserContextBo userContext, out Contracts.DomainPatientId domainPatientId)
        {
            var localExternalId = dao.GetLocalExternalId(userContext.PersonId, Convert.ToInt32(userContext.ExternalSystemId));
            var pixExternalId = GetPatientIdentifierFromPix(userContext);
            domainPatientId = dao.CreateAssigningAuthority(pixExternalId, userContext);

            return (!localExternalId.IsNullOrEmpty() && localExternalId == pixExternalId);
        }

        public string GetPatientIdentifierFromPix(Gateway.BusinessObjects.UserContextBo userContextBo)
        {
            // Searches by the local person number only; the external id filter is left empty.
            var findPatientResult = PatientService.FindPatient(new Contracts.PatientServices.DataContracts.FindPatientRequest
            {
                PatientFilter = new Contracts.PatientServices.DataContracts.PatientFilter
                {
                    InternalPatientId = dao.GetPersonNbr(userContextBo.PersonId),

                    ExternalPatientId = string.Empty
                },
                UserContext = userContextBo.ToDto()
            });

            // Only the Error status throws; any other status goes on to the result check.
            if (findPatientResult.Status == Contracts.ServiceStatus.Error)
            {
                throw new Exception(string.Format("Patient search failed with error : {0}", findPatientResult.Message));
            }

            // Uses only the first match. No match, or a match without an ExternalId, leads to
            // creating the patient.
            if (findPatientResult.Value.SafeFirstOrDefault() != null && findPatientResult.Value.SafeFirstOrDefault().ExternalId != null)
            {
                return findPatientResult.Value.SafeFirstOrDefault().ExternalId;
            }

            return CreateAndGetPatient(userContextBo);
        }

        

        public string CreateAndGetPatient(Gateway.BusinessObjects.UserContextBo userContextBo)
        {
            // DateOfBirth must be exactly yyyyMMdd, for example "19800315" for 15 March 1980, or
            // ParseExact throws FormatException before any remote call.
            var person = dao.GetPerson(userContextBo.PersonId);
            var tasRs = PatientService.CreateAndGetPatient(
                new Contracts.PatientServices.DataContracts.CreatePatientRequest
                {
                    Patient = new Contracts.PatientServices.DataContracts.Patient
                    {
                        LastName = person.LastName,
                        FirstName = person.FirstName,
                        MiddleName = person.MiddleName,
                        Sex = person.Sex,
                        Birthday = DateTime.ParseExact(person.DateOfBirth, "yyyyMMdd", null),
                        SSN = person.Ssn,
                        InternalId = person.PersonNbr,
                        Address = new AddressDto()
                        {
                            AddressLine1 = person.AddressLine1,
                            AddressLine2 = person.AddressLine2,
                            City = person.City,
                            StateCode = person.State,
                            PostalCode = person.Zip
                        }
                    },
                    UserContext = userContextBo.ToDto()
                });

            if (tasRs.Status == Contracts.ServiceStatus.Error)
            {
                throw new Exception(string.Format("Patient creation failed with error : {0}", tasRs.Message));
            }

            // Returns null when the service reports no error but sends no value, and
            // MatchExternalIdFromPix then returns false.
            if (tasRs.Value != null)
            {
                return tasRs.Value.ExternalId;
            }

            return null;

        }
    }
}
