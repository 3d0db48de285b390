using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts;
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts
{
    public enum CodeType
    {
        Diagnosis,
        Medication,
        Procedure,
        ConfidentialityCode,
        ClassCode,
        PracticeSettingCode
    }

    public class CreateMessageContentForSubmissionSetRequest : IUserContextEnforceable
    {
        public UserContextDto UserContext { get; set; }
        public Guid TemplateReferralId { get; set; }
        public string SubmissionSetId { get; set; }
        public string MDNSequenceId { get; set; }
    }

    public class CreateMessageContentForSubmissionSetResponse : MessageResponse<ServiceStatus>
    {
        public CreateMessageContentForSubmissionSetResponse()
        {
        }
        public CreateMessageContentForSubmissionSetResponse(ServiceStatus status)
            : base(status)
        {
        }
        public CreateMessageContentForSubmissionSetResponse(ServiceStatus status, string message)
            : base(status, message)
        {
        }
        public Guid MessagePackageId { get; set; }
    }

    public class FindCodesRequestDto
    {
        public Dictionary<CodeType, string> GalraNoCodes { get; set; }
        public UserContextDto UserContext { get; set; }
    }

    public class FindCodesResponseDto
    {
        public Dictionary<CodeType, CodeDto> CodesFound { get; set; }
    }

    public class FindGalraNoPersonRequestDto
    {
        public string GenderCode { get; set; }
        public string LastName { get; set; }
        public string FirstName { get; set; }
        public AddressDto Address { get; set; }
        public string Ssn { get; set; }
        public string DateOfBirth { get; set; }
    }

    public class FindPatientsRequest
    {
        public string MiddleName { get; set; }
        public string FirstName { get; set; }
        public string LastName { get; set; }
        public string HomePhone { get; set; }
        public string Ssn { get; set; }
        public string GenderCode { get; set; }
        public List<AssigningAuthorityDto> RequestedDomainIds { get; set; }
        public AddressDto Address { get; set; }
        public string DateOfBirth { get; set; }
        public int InitialQuantity { get; set; }
        public UserContextDto UserContext { get; set; }
    }

    public class FindPatientsResponse : MessageResponse<ServiceStatus>
    {
        public FindPatientsResponse()
        {
        }
        public FindPatientsResponse(ServiceStatus status)
            : base(status)
        {
        }
        public FindPatientsResponse(ServiceStatus status, string message)
            : base(status, message)
        {
        }
    }

    public class GenerateContentRequest : IUserContextEnforceable
    {
        public bool IncludeSensitiveData { get; set; }
        public Guid ClinicalId { get; set; }
        public UserContextDto UserContext { get; set; }
        public Guid PersonId { get; set; }
        public string Parameters { get; set; }
        public GeneratedContentType ContentType { get; set; }
    }

    public class GenerateContentResponse : MessageResponse<ServiceStatus, GeneratedContentResponseDto>
    {
        public GenerateContentResponse()
        {
        }
        public GenerateContentResponse(ServiceStatus status, GeneratedContentResponseDto value)
            : base(status, value)
        {
        }
        public GenerateContentResponse(ServiceStatus status, string message)
            : base(status, message)
        {
        }
    }

    /// <summary>The document the formatting agent made, with the interface and profile it was made for.</summary>
    public class GeneratedContentResponseDto
    {
        public string Document { get; set; }
        public Guid InterfaceId { get; set; }
        public string Profile { get; set; }
    }

    public enum GeneratedContentType
    {
        Data,
        Reset,
        GenerateXml,
        GenerateHtml,
        GenerateTxr,
        Custom,
        ImportSubmissionSetDocumented,
        ImportSubmissionSetCurated,
        SyndicateContent,
        GenerateCda,
        CcdMedicalSummary
    }

    public class GetDeliveryHieStatusResponse : MessageResponse<ServiceStatus>
    {
        public MdnStatus MdnStatus { get; set; }
        public GetDeliveryHieStatusResponse()
        {
        }
        public GetDeliveryHieStatusResponse(ServiceStatus status)
            : base(status)
        {
        }
        public GetDeliveryHieStatusResponse(ServiceStatus status, string message)
            : base(status, message)
        {
        }
    }

    public class GetDirectAddressForOutboundExternalPracticeRequest : IUserContextEnforceable
    {
        public UserContextDto UserContext { get; set; }
        public string ExternalPracticeId { get; set; }
    }

    public class GetDirectAddressForOutboundExternalPracticeResponse : MessageResponse<ServiceStatus>
    {
        public GetDirectAddressForOutboundExternalPracticeResponse()
        {
        }
        public GetDirectAddressForOutboundExternalPracticeResponse(ServiceStatus status)
            : base(status)
        {
        }
        public GetDirectAddressForOutboundExternalPracticeResponse(ServiceStatus status, string message)
            : base(status, message)
        {
        }
        public string DirectAddress { get; set; }
    }

    public class GetOnDemandDocumentRequest : IUserContextEnforceable
    {
        public UserContextDto UserContext { get; set; }
        public string ExternalDocumentId { get; set; }
        public Guid PersonId { get; set; }
    }

    public class GetOnDemandDocumentResponse : MessageResponse<ServiceStatus>
    {
        public string DocumentUuid { get; set; }
        public string DocumentUniqueId { get; set; }
        public byte[] DocumentContent { get; set; }
        public GetOnDemandDocumentResponse()
        {
        }
        public GetOnDemandDocumentResponse(ServiceStatus status)
            : base(status)
        {
        }
        public GetOnDemandDocumentResponse(ServiceStatus status, string message)
            : base(status, message)
        {
        }
    }

    public enum HieConsentType
    {
        HIECONSENT,
        PatientDataQuery,
        Provider
    }

    public class HieDocument
    {
        public bool IsInternal { get; set; }
        public DateTime? CreationDate { get; set; }
        public byte[] OptionalStyleSheetContent { get; set; }
        public string ProviderId { get; set; }
        public byte[] Content { get; set; }
        public string Hash { get; set; }
        public string SnapShotOf { get; set; }
        public string AddendumTo { get; set; }
        public string DocumentUuid { get; set; }
        public string ReplacementOf { get; set; }
        public string Title { get; set; }
        public string FormatCode { get; set; }
        public string PracticeSettingCode { get; set; }
        public string ClassCode { get; set; }
        public string TypeCode { get; set; }
        public string AuthorName { get; set; }
        public string DocumentUniqueId { get; set; }
        public int ExternalSystemId { get; set; }
        public HieDocumentSource Source { get; set; }
    }

    public class HieDocumentExistsRequest : IUserContextEnforceable
    {
        public byte[] Contents { get; set; }
        public UserContextDto UserContext { get; set; }
        public Guid PersonId { get; set; }
    }

    public class HieDocumentExistsResponse : MessageResponse<ServiceStatus>
    {
        public HieDocumentExistsResponse()
        {
        }
        public HieDocumentExistsResponse(ServiceStatus status)
            : base(status)
        {
        }
        public HieDocumentExistsResponse(ServiceStatus status, string message)
            : base(status, message)
        {
        }
        public bool Exists { get; set; }
    }

    public enum HieDocumentSource
    {
        Xds,
        Xdr,
        Xdm,
        File,
        OnDemand,

        // A value the gateway names that no source gives; only its uniqueness matters.
        Hie
    }

    public class HieTransactionAuditRequestDto
    {
        public string Status { get; set; }
        public Guid PersonId { get; set; }
        public int Count { get; set; }
        public string Comments { get; set; }
        public string Type { get; set; }
        public UserContextDto UserContext { get; set; }
    }

    public enum MdnStatus
    {
        CcdSent,
        CcdFailure,
        Success,
        Failure,
        Delivered,
        SentSuccessfully,
        ViewedSuccessfully,
        ProcessedSuccessfully,
        Rejected,
        PendingDelivery
    }

    public class NotifyProviderRequest : IUserContextEnforceable
    {
        public WorkflowNotificationDto WorkflowNotification { get; set; }
        public UserContextDto UserContext { get; set; }
    }

    public class NotifyProviderResponse : MessageResponse<ServiceStatus>
    {
        public NotifyProviderResponse()
        {
        }
        public NotifyProviderResponse(ServiceStatus status)
            : base(status)
        {
        }
        public NotifyProviderResponse(ServiceStatus status, string message)
            : base(status, message)
        {
        }
    }

    public class OnDemandRegistrationExistsRequest : IUserContextEnforceable
    {
        public UserContextDto UserContext { get; set; }
        public string DocumentId { get; set; }
    }

    public class OnDemandRegistrationExistsResponse : MessageResponse<ServiceStatus>
    {
        public OnDemandRegistrationExistsResponse()
        {
        }
        public OnDemandRegistrationExistsResponse(ServiceStatus status)
            : base(status)
        {
        }
        public OnDemandRegistrationExistsResponse(ServiceStatus status, string message)
            : base(status, message)
        {
        }
        public OnDemandRegistrationDto Registration { get; set; }
        public bool MultipleRegistrationFailure { get; set; }
        public bool Exist { get; set; }
    }

    public class OutboundReferralRecipientInfoDto
    {
        public string ExternalPractice { get; set; }
        public string Practice { get; set; }
        public string ProviderLastName { get; set; }
        public string ProviderFirstName { get; set; }
        public GalraNo.Hie.Gateway.Contracts.AdminChannelService.ReferralRecipient.HieRecipientTypeDto RecipientType { get; set; }
        public string EmailAddress { get; set; }
        public Guid HieRecipientId { get; set; }
    }

    public class PatientConsentedForAnyPracticeRequest : IUserContextEnforceable
    {
        public List<string> Practices { get; set; }
        public UserContextDto UserContext { get; set; }
        public Guid PersonId { get; set; }
        public HieConsentType ConsentType { get; set; }
    }

    public class PatientConsentedRequest : IUserContextEnforceable
    {
        public Guid PersonId { get; set; }
        public HieConsentType ConsentType { get; set; }
        public UserContextDto UserContext { get; set; }
    }

    public class PatientConsentedResponse : MessageResponse<ServiceStatus>
    {
        public PatientConsentedResponse()
        {
        }
        public PatientConsentedResponse(ServiceStatus status)
            : base(status)
        {
        }
        public PatientConsentedResponse(ServiceStatus status, string message)
            : base(status, message)
        {
        }
        public bool HasConsent { get; set; }
    }

    public class RegisterOnDemandRequest : IUserContextEnforceable
    {
        public UserContextDto UserContext { get; set; }
        public Guid PersonId { get; set; }
    }

    public class RegisterOnDemandResponse : MessageResponse<ServiceStatus, HieOndemandDocumentRegistrationDto>
    {
        public RegisterOnDemandResponse()
        {
        }
        public RegisterOnDemandResponse(ServiceStatus status)
            : base(status, default(HieOndemandDocumentRegistrationDto))
        {
        }
        public RegisterOnDemandResponse(ServiceStatus status, string message)
            : base(status, message)
        {
        }
        public RegisterOnDemandResponse(ServiceStatus status, HieOndemandDocumentRegistrationDto value)
            : base(status, value)
        {
        }
    }

    /// <summary>The registration of an on-demand document, as the registry registers it.</summary>
    public class HieOndemandDocumentRegistrationDto
    {
        public string AuthorInstitution { get; set; }
        public string AuthorPerson { get; set; }
        public string AuthorRole { get; set; }
        public string AuthorSpecialty { get; set; }
        public CodeDto ClassCode { get; set; }
        public CodeDto ConfidentialityCode { get; set; }
        public string DocumentOid { get; set; }
        public string DocumentUuid { get; set; }
        public CodeDto FormatCode { get; set; }
        public CodeDto HealthcareFacilityCode { get; set; }
        public string PatientId { get; set; }
        public CodeDto PracticeSettingCode { get; set; }
        public string[] SourcePatientInfo { get; set; }
        public string SourceOid { get; set; }
        public DateTime? StartTime { get; set; }
        public CodeDto TypeCode { get; set; }
        public string Title { get; set; }
        public CodeDto LanguageCode { get; set; }
    }

    public class SequenceRequest
    {
        public string SequenceId { get; set; }
    }

    public class SetDeliveryHieDocumentStatusRequest : IUserContextEnforceable
    {
        public bool SetFailedIfSucessNotKnown { get; set; }
        public UserContextDto UserContext { get; set; }
        public string Comments { get; set; }
        public MdnStatus MdnStatus { get; set; }
        public Guid PackageId { get; set; }
        public string TransactionId { get; set; }
    }

    public class SetDeliveryHieDocumentStatusResponse : MessageResponse<ServiceStatus>
    {
        public SetDeliveryHieDocumentStatusResponse()
        {
        }
        public SetDeliveryHieDocumentStatusResponse(ServiceStatus status)
            : base(status)
        {
        }
        public SetDeliveryHieDocumentStatusResponse(ServiceStatus status, string message)
            : base(status, message)
        {
        }
    }

    public class SetTemplateReferralCrossReferenceIdRequest : IUserContextEnforceable
    {
        public Guid OrderId { get; set; }
        public UserContextDto UserContext { get; set; }
        public int ExternalSystemId { get; set; }
        public string MessageId { get; set; }
        public string ExternalId { get; set; }
    }

    public class SetTemplateReferralCrossReferenceIdResponse : MessageResponse<ServiceStatus>
    {
        public SetTemplateReferralCrossReferenceIdResponse()
        {
        }
        public SetTemplateReferralCrossReferenceIdResponse(ServiceStatus status)
            : base(status)
        {
        }
        public SetTemplateReferralCrossReferenceIdResponse(ServiceStatus status, string message)
            : base(status, message)
        {
        }
    }

    public class SetTemplateReferralStatusRequest : IUserContextEnforceable
    {
        public UserContextDto UserContext { get; set; }
        public MdnStatus MDNStatus { get; set; }
        public Guid OrderId { get; set; }
    }

    public class SetTemplateReferralStatusResponse : MessageResponse<ServiceStatus>
    {
        public SetTemplateReferralStatusResponse()
        {
        }
        public SetTemplateReferralStatusResponse(ServiceStatus status)
            : base(status)
        {
        }
        public SetTemplateReferralStatusResponse(ServiceStatus status, string message)
            : base(status, message)
        {
        }
    }

    public class StoreHieDocumentRequest
    {
        public DateTime? CreationDate { get; set; }
        public Contracts.PatientServices.DataContracts.Patient Patient { get; set; }
        public byte[] OptionalStyleSheetContent { get; set; }
        public string ProviderId { get; set; }
        public string Hash { get; set; }
        public string FormatCode { get; set; }
        public string TypeCode { get; set; }
        public string AuthorName { get; set; }
        public string SourceId { get; set; }
        public int ExternalSystemId { get; set; }
        public string PracticeId { get; set; }
        public WorkflowNotificationDto WorkflowNotification { get; set; }
        public string DirectSubject { get; set; }
        public string DirectFromAddress { get; set; }
        public bool IsInternal { get; set; }
        public HieDocumentSource Source { get; set; }
        public byte[] Content { get; set; }
        public string SnapShotOf { get; set; }
        public string AddendumTo { get; set; }
        public string DocumentUuid { get; set; }
        public string ReplacementOf { get; set; }
        public string Title { get; set; }
        public string DocumentUniqueId { get; set; }
        public string SubmissionSetUuid { get; set; }
        public string SubmissionSetUniqueId { get; set; }
        public Guid PersonId { get; set; }
        public string ExternalMsg { get; set; }
        public UserContextDto UserContext { get; set; }
    }

    public class StoreHieDocumentResponse : MessageResponse<ServiceStatus>
    {
        public StoreHieDocumentResponse()
        {
        }
        public StoreHieDocumentResponse(ServiceStatus status)
            : base(status)
        {
        }
        public StoreHieDocumentResponse(ServiceStatus status, string message)
            : base(status, message)
        {
        }
    }

    public class StoreHieSubmissionSetRequest : IUserContextEnforceable
    {
        public Contracts.PatientServices.DataContracts.Patient Patient { get; set; }
        public UserContextDto UserContext { get; set; }
        public string SourceId { get; set; }
        public List<Contracts.XdsClientServices.DataContracts.XdsPatient> InconsistentPatientInfo { get; set; }
        public string DirectFromAddress { get; set; }
        public string DirectSubject { get; set; }
        public List<HieDocument> Documents { get; set; }
        public string SubmissionSetUuid { get; set; }
        public string SubmissionSetUniqueId { get; set; }
        public WorkflowNotificationDto WorkflowNotification { get; set; }
        public Guid PersonId { get; set; }
        public string ExternalMsg { get; set; }
    }

    public class StoreHieSubmissionSetResponse : MessageResponse<ServiceStatus>
    {
        public StoreHieSubmissionSetResponse()
        {
        }
        public StoreHieSubmissionSetResponse(ServiceStatus status)
            : base(status)
        {
        }
        public StoreHieSubmissionSetResponse(ServiceStatus status, string message)
            : base(status, message)
        {
        }
    }

    public class StoreIremRequest
    {
        public string Irem { get; set; }
        public UserContextDto UserContext { get; set; }
        public string ExternalMsg { get; set; }
        public List<Contracts.XdsClientServices.DataContracts.XdsPatient> InconsistentPatientInfo { get; set; }
    }

    public class WorkflowNotificationDto
    {
        public Guid PersonId { get; set; }
        public DateTime DueDate { get; set; }
        public List<XdsClientServices.DataContracts.ProviderDto> ProviderList { get; set; }
        public string Description { get; set; }
        public string Subject { get; set; }
        public string Category { get; set; }
        public string ExceptionMessage { get; set; }
    }

}

namespace GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts
{
    /// <summary>A patient id domain asked for: its name, OID and OID type.</summary>
    public class AssigningAuthorityDto
    {
        public string Name { get; set; }
        public string Oid { get; set; }
        public string Type { get; set; }
    }
}
