using System;
using System.Linq;
using System.ServiceModel;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Core.Wcf;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts;
using GalraNo.Hie.Gateway.Contracts.PatientServices.ServiceContracts;
using Dto = GalraNo.Hie.Gateway.Contracts.PatientServices.DataContracts;

namespace GalraNo.Hie.Gateway.Proxy
{
    /// <summary>
    /// Asks the gateway's patient service, at the address its discovery service names, for the patients the
    /// exchange's master patient index holds, and adds patients to it. A call the gateway answers as failed
    /// throws its message.
    /// </summary>
    public class PatientServicesProxy
    {
        private IPatientService service;

        public void Connect(string endPointUrl)
        {
            var url = new Uri(endPointUrl);
            var binding = new WSHttpBinding(url.IsSecure() ? SecurityMode.Transport : SecurityMode.None);
            service = WcfHelpers.CreateChannelFactory<IPatientService>(url, binding).CreateChannel();
        }

        /// <summary>The patients that fit the filter; an empty collection where none does.</summary>
        public PatientCollection FindPatient(PatientFilter filter, ProxyUserContext userContext)
        {
            Dto.FindPatientResponse response = service.FindPatient(CreateRequest(filter, userContext));
            ThrowOnFailure(response);

            var patients = new PatientCollection();
            if (response.Value != null)
            {
                foreach (Dto.Patient patient in response.Value)
                {
                    patients.Add(Map(patient));
                }
            }
            return patients;
        }

        /// <summary>The index's id of the patient the filter's internal id names (none where it has no such patient).</summary>
        public Patient GetPatientIdentifier(PatientFilter filter, ProxyUserContext userContext)
        {
            Dto.GetPatientResponse response = service.GetPatientIdentifier(CreateRequest(filter, userContext));
            ThrowOnFailure(response);
            return Map(response.Value);
        }

        /// <summary>Adds the patient to the index; the patient as the index holds it, with the id it gave it.</summary>
        public Patient CreatePatient(Patient patient, ProxyUserContext userContext)
        {
            Dto.GetPatientResponse response = service.CreateAndGetPatient(new Dto.CreatePatientRequest
            {
                UserContext = CreateUserContext(userContext),
                Patient = Map(patient)
            });
            ThrowOnFailure(response);
            return Map(response.Value);
        }

        private static Dto.FindPatientRequest CreateRequest(PatientFilter filter, ProxyUserContext userContext)
        {
            return new Dto.FindPatientRequest
            {
                UserContext = CreateUserContext(userContext),
                PatientFilter = new Dto.PatientFilter
                {
                    LastName = filter.LastName,
                    FirstName = filter.FirstName,
                    Sex = filter.Sex,
                    ExternalPatientId = filter.ExternalPatientId,
                    InternalPatientId = filter.InternalPatientId
                }
            };
        }

        private static UserContextDto CreateUserContext(ProxyUserContext userContext)
        {
            return new UserContextDto
            {
                AppIdentifier = AppIdentifier.Value,
                EnterpriseId = userContext.EnterpriseId,
                PracticeId = userContext.PracticeId,
                UserId = userContext.UserId,
                ExternalSystemId = userContext.ExternalSystemId
            };
        }

        private static void ThrowOnFailure(MessageResponse<ServiceStatus> response)
        {
            if (response.Status != ServiceStatus.Success)
            {
                throw new Exception(response.Message);
            }
        }

        private static Patient Map(Dto.Patient source)
        {
            if (source == null)
            {
                return null;
            }
            return new Patient
            {
                ExternalId = source.ExternalId,
                InternalId = source.InternalId,
                FirstName = source.FirstName,
                MiddleName = source.MiddleName,
                LastName = source.LastName,
                NamePrefix = source.NamePrefix,
                NameSuffix = source.NameSuffix,
                Sex = source.Sex,
                Birthday = source.Birthday,
                DateOfDeath = source.DateOfDeath,
                DeceasedFlag = source.DeceasedFlag,
                SSN = source.SSN,
                MothersMaidenName = source.MothersMaidenName,
                HomePhoneNumber = source.HomePhoneNumber,
                HomePhoneComment = source.HomePhoneComment,
                SecondHomePhoneNumber = source.SecondHomePhoneNumber,
                SecondHomePhoneComment = source.SecondHomePhoneComment,
                WorkPhoneNumber = source.WorkPhoneNumber,
                WorkPhoneComment = source.WorkPhoneComment,
                WorkPhoneExtension = source.WorkPhoneExtension,
                MobilePhoneNumber = source.MobilePhoneNumber,
                MobilePhoneComment = source.MobilePhoneComment,
                EmailAddress = source.EmailAddress,
                Address = source.Address == null ? null : new Address
                {
                    Address1 = source.Address.AddressLine1,
                    Address2 = source.Address.AddressLine2,
                    City = source.Address.City,
                    State = source.Address.StateCode,
                    ZipCode = source.Address.PostalCode,
                    AddressTypeCode = source.Address.AddressTypeCode
                },
                Races = source.Races == null ? null : source.Races.Select(Map).ToList(),
                MaritalStatus = Map(source.MaritalStatus),
                Religion = Map(source.Religion),
                Ethnicity = Map(source.Ethnicity),
                Church = Map(source.Church),
                Language = Map(source.Language)
            };
        }

        private static Dto.Patient Map(Patient source)
        {
            return new Dto.Patient
            {
                ExternalId = source.ExternalId,
                InternalId = source.InternalId,
                FirstName = source.FirstName,
                MiddleName = source.MiddleName,
                LastName = source.LastName,
                NamePrefix = source.NamePrefix,
                NameSuffix = source.NameSuffix,
                Sex = source.Sex,
                Birthday = source.Birthday,
                DateOfDeath = source.DateOfDeath,
                DeceasedFlag = source.DeceasedFlag,
                SSN = source.SSN,
                MothersMaidenName = source.MothersMaidenName,
                HomePhoneNumber = source.HomePhoneNumber,
                HomePhoneComment = source.HomePhoneComment,
                SecondHomePhoneNumber = source.SecondHomePhoneNumber,
                SecondHomePhoneComment = source.SecondHomePhoneComment,
                WorkPhoneNumber = source.WorkPhoneNumber,
                WorkPhoneComment = source.WorkPhoneComment,
                WorkPhoneExtension = source.WorkPhoneExtension,
                MobilePhoneNumber = source.MobilePhoneNumber,
                MobilePhoneComment = source.MobilePhoneComment,
                EmailAddress = source.EmailAddress,
                Address = source.Address == null ? null : new AddressDto
                {
                    AddressLine1 = source.Address.Address1,
                    AddressLine2 = source.Address.Address2,
                    City = source.Address.City,
                    StateCode = source.Address.State,
                    PostalCode = source.Address.ZipCode,
                    AddressTypeCode = source.Address.AddressTypeCode
                },
                Races = source.Races == null ? null : source.Races.Select(Map).ToList(),
                MaritalStatus = Map(source.MaritalStatus),
                Religion = Map(source.Religion),
                Ethnicity = Map(source.Ethnicity),
                Church = Map(source.Church),
                Language = Map(source.Language)
            };
        }

        private static CodeDto Map(CodedValue source)
        {
            return source == null ? null : new CodeDto { Code = source.Code, DisplayName = source.Description };
        }

        private static CodedValue Map(CodeDto source)
        {
            return source == null ? null : new CodedValue { Code = source.Code, Description = source.DisplayName };
        }
    }
}
