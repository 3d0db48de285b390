using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.ServiceModel;
using GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts;
using GalraNo.Hie.Gateway.Contracts.PatientServices.DataContracts;

namespace GalraNo.Hie.Gateway.Contracts.PatientServices.ServiceContracts
{
    /// <summary>
    /// The gateway's patient service: a demographics query (PDQ), an identifier query (PIX) and a patient feed
    /// to the exchange's master patient index.
    /// </summary>
    [ServiceContract]
    public interface IPatientService
    {
        [OperationContract]
        FindPatientResponse FindPatient(FindPatientRequest findPatientRequest);

        [OperationContract]
        GetPatientResponse GetPatientIdentifier(FindPatientRequest findPatientRequest);

        /// <summary>Adds the patient to the index and returns it with the id the index gave it.</summary>
        [OperationContract]
        GetPatientResponse CreateAndGetPatient(CreatePatientRequest createPatientRequest);
    }
}

namespace GalraNo.Hie.Gateway.Contracts.PatientServices.DataContracts
{
    /// <summary>What a patient query asks for; a field left empty does not narrow it.</summary>
    [DataContract]
    public class PatientFilter
    {
        public string EmailAddress { get; set; }
        public string MobilePhone { get; set; }
        public string WorkExtension { get; set; }
        public string WorkPhone { get; set; }
        public string SecondHomePhone { get; set; }
        public string HomePhone { get; set; }
        public string MothersMaidenName { get; set; }
        public AddressDto Address { get; set; }
        public string SSN { get; set; }
        public DateTime Birthday { get; set; }
        public string MiddleName { get; set; }
        [DataMember]
        public string LastName { get; set; }

        [DataMember]
        public string FirstName { get; set; }

        [DataMember]
        public string Sex { get; set; }

        [DataMember]
        public string ExternalPatientId { get; set; }

        [DataMember]
        public string InternalPatientId { get; set; }
    }

    [DataContract]
    public class FindPatientRequest : IUserContextEnforceable
    {
        [DataMember]
        public UserContextDto UserContext { get; set; }

        [DataMember]
        public PatientFilter PatientFilter { get; set; }
    }

    [DataContract]
    public class CreatePatientRequest : IUserContextEnforceable
    {
        public string MessageIdOverride { get; set; }
        [DataMember]
        public UserContextDto UserContext { get; set; }

        [DataMember]
        public Patient Patient { get; set; }
    }

    /// <summary>The patients the index holds for a query; none where nothing matched.</summary>
    [DataContract]
    public class FindPatientResponse : MessageResponse<ServiceStatus, Patient[]>
    {
        public FindPatientResponse()
        {
        }

        public FindPatientResponse(ServiceStatus status, Patient[] value)
            : base(status, value)
        {
        }

        public FindPatientResponse(ServiceStatus status, string message)
            : base(status, message)
        {
        }

        public FindPatientResponse(ServiceStatus status, Patient[] value, string message)
            : base(status, value, message)
        {
        }
    }

    /// <summary>One patient; for an identifier query without a match, a patient with no external id.</summary>
    [DataContract]
    public class GetPatientResponse : MessageResponse<ServiceStatus, Patient>
    {
        public GetPatientResponse()
        {
        }

        public GetPatientResponse(ServiceStatus status, Patient value)
            : base(status, value)
        {
        }

        public GetPatientResponse(ServiceStatus status, string message)
            : base(status, message)
        {
        }
    }

    /// <summary>A patient as the index holds it: its id there (external) and here (internal), demographics.</summary>
    [DataContract]
    public class Patient
    {
        public string InternalIdDropped { get; set; }
        public string Alias { get; set; }
        [DataMember]
        public string ExternalId { get; set; }

        [DataMember]
        public string InternalId { get; set; }

        [DataMember]
        public string FirstName { get; set; }

        [DataMember]
        public string MiddleName { get; set; }

        [DataMember]
        public string LastName { get; set; }

        [DataMember]
        public string NamePrefix { get; set; }

        [DataMember]
        public string NameSuffix { get; set; }

        [DataMember]
        public string Sex { get; set; }

        [DataMember]
        public DateTime Birthday { get; set; }

        [DataMember]
        public DateTime DateOfDeath { get; set; }

        [DataMember]
        public string DeceasedFlag { get; set; }

        [DataMember]
        public string SSN { get; set; }

        [DataMember]
        public string MothersMaidenName { get; set; }

        [DataMember]
        public string HomePhoneNumber { get; set; }

        [DataMember]
        public string HomePhoneComment { get; set; }

        [DataMember]
        public string SecondHomePhoneNumber { get; set; }

        [DataMember]
        public string SecondHomePhoneComment { get; set; }

        [DataMember]
        public string WorkPhoneNumber { get; set; }

        [DataMember]
        public string WorkPhoneComment { get; set; }

        [DataMember]
        public string WorkPhoneExtension { get; set; }

        [DataMember]
        public string MobilePhoneNumber { get; set; }

        [DataMember]
        public string MobilePhoneComment { get; set; }

        [DataMember]
        public string EmailAddress { get; set; }

        [DataMember]
        public AddressDto Address { get; set; }

        [DataMember]
        public List<CodeDto> Races { get; set; }

        [DataMember]
        public CodeDto MaritalStatus { get; set; }

        [DataMember]
        public CodeDto Religion { get; set; }

        [DataMember]
        public CodeDto Ethnicity { get; set; }

        [DataMember]
        public CodeDto Church { get; set; }

        [DataMember]
        public CodeDto Language { get; set; }
    }
}
