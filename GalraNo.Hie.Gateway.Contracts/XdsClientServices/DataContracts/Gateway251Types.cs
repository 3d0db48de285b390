using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.HpdServices.DataContracts;
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts
{
    public class Author
    {
        public bool EmailAddressSourceDirect { get; set; }
        public string EmailAddress { get; set; }
        public string Specialty { get; set; }
        public string Role { get; set; }
        public string Institution { get; set; }
        public string Person { get; set; }
    }

    /// <summary>Documents to write to media (XDM): a multiple-document publish with the media's root path.</summary>
    public class CreateXdmRequest : PublishMultipleDocumentsRequest, IUserContextEnforceable
    {
        public string MediaRootPath { get; set; }
    }

    public class CreateXdmResponse : MessageResponse<ServiceStatus, XdmDirectoryDto>
    {
        public CreateXdmResponse()
        {
        }
        public CreateXdmResponse(ServiceStatus status)
            : base(status, default(XdmDirectoryDto))
        {
        }
        public CreateXdmResponse(ServiceStatus status, string message)
            : base(status, message)
        {
        }
        public CreateXdmResponse(ServiceStatus status, XdmDirectoryDto value)
            : base(status, value)
        {
        }
        public CreateXdmResponse(ServiceStatus status, XdmDirectoryDto value, string message)
            : base(status, value, message)
        {
        }
    }

    public class DocumentMetadata
    {
        public string LocalPatientId { get; set; }
        public string DocumentId { get; set; }
        public string SnapShotOf { get; set; }
        public List<Author> Authors { get; set; }
        public string SourceId { get; set; }
        public string Description { get; set; }
        public string RepositoryId { get; set; }
        public string NewDocumentId { get; set; }
        public string DocumentUuid { get; set; }
        public string ReplacementOf { get; set; }
        public string LanguageCode { get; set; }
        public CodeDto PracticeSettingCode { get; set; }
        public CodeDto ClassCode { get; set; }
        public CodeDto ConfidentialityCode { get; set; }
    }

    public class DocumentStatusMetadata
    {
        public string WasStatus { get; set; }
        public string NewStatus { get; set; }
        public string DocumentUuid { get; set; }
        public List<Author> Authors { get; set; }
        public string SourceId { get; set; }
        public string Description { get; set; }
    }

    public class FindAvailableDocumentsRequest : IUserContextEnforceable
    {
        public List<string> FormatCodes { get; set; }
        public List<HieDocumentType> DocumentTypes { get; set; }
        public DateTime? CreationTimeTo { get; set; }
        public DateTime? CreationTimeFrom { get; set; }
        public List<string> ClassCodes { get; set; }
        public string ConfidentialityCode { get; set; }
        public UserContextDto UserContext { get; set; }
        public DomainPatientId MasterPatientId { get; set; }
    }

    public class FindAvailableDocumentsResponse : MessageResponse<ServiceStatus, AvailableDocumentsDto>
    {
        public FindAvailableDocumentsResponse()
        {
        }
        public FindAvailableDocumentsResponse(ServiceStatus status)
            : base(status, default(AvailableDocumentsDto))
        {
        }
        public FindAvailableDocumentsResponse(ServiceStatus status, string message)
            : base(status, message)
        {
        }
        public FindAvailableDocumentsResponse(ServiceStatus status, AvailableDocumentsDto value)
            : base(status, value)
        {
        }
        public FindAvailableDocumentsResponse(ServiceStatus status, AvailableDocumentsDto value, string message)
            : base(status, value, message)
        {
        }
    }

    public class GetMetadataRequest : IUserContextEnforceable
    {
        public ContentFormat ContentFormat { get; set; }
        public byte[] Content { get; set; }
        public UserContextDto UserContext { get; set; }
    }

    public class GetMetadataResponse : MessageResponse<ServiceStatus, DocumentMetadata>
    {
        public GetMetadataResponse()
        {
        }
        public GetMetadataResponse(ServiceStatus status)
            : base(status, default(DocumentMetadata))
        {
        }
        public GetMetadataResponse(ServiceStatus status, string message)
            : base(status, message)
        {
        }
        public GetMetadataResponse(ServiceStatus status, DocumentMetadata value)
            : base(status, value)
        {
        }
        public GetMetadataResponse(ServiceStatus status, DocumentMetadata value, string message)
            : base(status, value, message)
        {
        }
    }

    public enum HieAssociationType
    {
        Addendum,
        Amendment,
        Replace,
        Unspecified
    }

    public enum HieDocumentStatus
    {
        Available,
        Approved,
        Deprecated
    }

    public enum HieDocumentType
    {
        Lab,
        Radiology,
        Addendum,
        Snapshot
    }

    /// <summary>Who a published document is meant for: a person or organization and its (Direct) address.</summary>
    public class IntendedRecipient
    {
        public string EmailAddress { get; set; }
        public string OrganizationName { get; set; }
        public string OrganizationId { get; set; }
        public AssigningAuthority AssigningAuthority { get; set; }
        public string IdNumber { get; set; }
        public AssigningAuthority IdDomain { get; set; }
        public string FamilyName { get; set; }
        public string GivenName { get; set; }
    }

    public class OpenXdmRequest : IUserContextEnforceable
    {
        public XdmDirectoryDto XdmContent { get; set; }
        public UserContextDto UserContext { get; set; }
    }

    public class OpenXdmResponse : MessageResponse<ServiceStatus, OpenXdmResponseDto>
    {
        public OpenXdmResponse()
        {
        }
        public OpenXdmResponse(ServiceStatus status)
            : base(status, default(OpenXdmResponseDto))
        {
        }
        public OpenXdmResponse(ServiceStatus status, string message)
            : base(status, message)
        {
        }
        public OpenXdmResponse(ServiceStatus status, OpenXdmResponseDto value)
            : base(status, value)
        {
        }
        public OpenXdmResponse(ServiceStatus status, OpenXdmResponseDto value, string message)
            : base(status, value, message)
        {
        }
    }

    /// <summary>A provider a workflow notification goes to: the provider's id and referral (Direct) address.</summary>
    public class ProviderDto
    {
        public Guid ProviderId { get; set; }
        public string ReferralEmail { get; set; }
    }

    public class PublishDocumentRequest
    {
        public byte[] Content { get; set; }
        public List<IntendedRecipient> IntendedRecipients { get; set; }
        public DomainPatientId MasterPatientId { get; set; }
        public DocumentMetadata DocumentMetadata { get; set; }
        public UserContextDto UserContext { get; set; }
    }

    public class PublishMultipleDocumentsRequest
    {
        public List<IntendedRecipient> IntendedRecipients { get; set; }
        public bool NgShare { get; set; }
        public Guid ReferralId { get; set; }
        public DomainPatientId MasterPatientId { get; set; }
        public List<Tuple<DocumentMetadata, byte[]>> Documents { get; set; }
        public UserContextDto UserContext { get; set; }
    }

    public class PublishSnapShotRequest : IUserContextEnforceable
    {
        public string LocalPatientId { get; set; }
        public byte[] Content { get; set; }
        public DomainPatientId MasterPatientId { get; set; }
        public UserContextDto UserContext { get; set; }
        public DocumentMetadata DocumentMetadata { get; set; }
    }

    public class RegisterStoreDocumentRequest : IUserContextEnforceable
    {
        public DomainPatientId MasterPatientId { get; set; }
        public DocumentMetadata DocumentMetadata { get; set; }
        public UserContextDto UserContext { get; set; }
        public string SubmissionSetUuid { get; set; }
        public string SubmissionSetUniqueId { get; set; }
        public DateTime SubmissionTime { get; set; }
    }

    public class RetrieveDocumentAndAssociationMetadataRequest : IUserContextEnforceable
    {
        public UserContextDto UserContext { get; set; }
        public List<DocumentMetadataInfo> DocumentMetadataInfos { get; set; }
    }

    public class RetrieveDocumentDto
    {
        public string NewRepositoryId { get; set; }
        public string NewDocumentId { get; set; }
        public string ErrorCode { get; set; }
        public string RepositoryId { get; set; }
        public string DocumentId { get; set; }
        public byte[] Content { get; set; }
        public string Error { get; set; }
    }

    public class RetrieveDocumentMetadataRequest : IUserContextEnforceable
    {
        public UserContextDto UserContext { get; set; }
        public List<string> DocumentUuids { get; set; }
        public List<string> DocumentIds { get; set; }
    }

    public class RetrieveDocumentMetadataResponse : MessageResponse<ServiceStatus, AvailableDocumentsDto>
    {
        public RetrieveDocumentMetadataResponse()
        {
        }
        public RetrieveDocumentMetadataResponse(ServiceStatus status)
            : base(status, default(AvailableDocumentsDto))
        {
        }
        public RetrieveDocumentMetadataResponse(ServiceStatus status, string message)
            : base(status, message)
        {
        }
        public RetrieveDocumentMetadataResponse(ServiceStatus status, AvailableDocumentsDto value)
            : base(status, value)
        {
        }
        public RetrieveDocumentMetadataResponse(ServiceStatus status, AvailableDocumentsDto value, string message)
            : base(status, value, message)
        {
        }
    }

    public class RetrieveDocumentRequest : IUserContextEnforceable
    {
        public DomainPatientId DomainPatientId { get; set; }
        public UserContextDto UserContext { get; set; }
        public List<DocumentInfo> Documents { get; set; }
    }

    public class RetrieveDocumentsResponse : MessageResponse<ServiceStatus, List<RetrieveDocumentDto>>
    {
        public RetrieveDocumentsResponse()
        {
        }
        public RetrieveDocumentsResponse(ServiceStatus status)
            : base(status, default(List<RetrieveDocumentDto>))
        {
        }
        public RetrieveDocumentsResponse(ServiceStatus status, string message)
            : base(status, message)
        {
        }
        public RetrieveDocumentsResponse(ServiceStatus status, List<RetrieveDocumentDto> value)
            : base(status, value)
        {
        }
        public RetrieveDocumentsResponse(ServiceStatus status, List<RetrieveDocumentDto> value, string message)
            : base(status, value, message)
        {
        }
    }

    public class RetrieveRelatedDocumentMetadataRequest : IUserContextEnforceable
    {
        public UserContextDto UserContext { get; set; }
        public List<DocumentMetadataInfo> DocumentMetadataInfos { get; set; }
        public List<HieAssociationType> AssociationTypes { get; set; }
    }

    public class RetrieveRelatedDocumentMetadataResponse : MessageResponse<ServiceStatus, AvailableDocumentsDto>
    {
        public RetrieveRelatedDocumentMetadataResponse()
        {
        }
        public RetrieveRelatedDocumentMetadataResponse(ServiceStatus status)
            : base(status, default(AvailableDocumentsDto))
        {
        }
        public RetrieveRelatedDocumentMetadataResponse(ServiceStatus status, string message)
            : base(status, message)
        {
        }
        public RetrieveRelatedDocumentMetadataResponse(ServiceStatus status, AvailableDocumentsDto value)
            : base(status, value)
        {
        }
        public RetrieveRelatedDocumentMetadataResponse(ServiceStatus status, AvailableDocumentsDto value, string message)
            : base(status, value, message)
        {
        }
    }

    public class UpdateStoreDocumentRequest : IUserContextEnforceable
    {
        public DomainPatientId MasterPatientId { get; set; }
        public DocumentMetadata DocumentMetadata { get; set; }
        public UserContextDto UserContext { get; set; }
        public string SubmissionSetUuid { get; set; }
        public string SubmissionSetUniqueId { get; set; }
        public DateTime SubmissionTime { get; set; }
        public DocumentStatusMetadata DocumentStatusMetadata { get; set; }
    }

    public class XdmDirectoryDto
    {
        public XdmDirectoryDto()
        {
        }

        public XdmDirectoryDto(string name)
        {
            Name = name;
        }

        public List<XdmFileDto> Files { get; set; }
        public string Name { get; set; }
        public List<XdmDirectoryDto> Directories { get; set; }
    }

    public class XdmFileDto
    {
        public XdmFileDto()
        {
        }

        public XdmFileDto(string name, byte[] data)
        {
            Name = name;
            Data = data;
        }

        public byte[] Data { get; set; }
        public string Name { get; set; }
    }

    public class XdsPatient
    {
        public XdsPatient()
        {
        }

        public XdsPatient(string id, string firstName, string lastName, DateTime birthDate, string genderCode)
        {
            Id = id;
            FirstName = firstName;
            LastName = lastName;
            BirthDate = birthDate;
            GenderCode = genderCode;
        }

        public string Id { get; set; }
        public DateTime BirthDate { get; set; }
        public string GenderCode { get; set; }
        public string LastName { get; set; }
        public string FirstName { get; set; }
        public string Ssn { get; set; }
        public Address Address { get; set; }
    }

}

namespace GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts
{
    public class AvailableDocumentsDto
    {
        public AvailableDocumentsDto()
        {
            DocumentMetadatas = new List<DocumentMetadata>();
        }

        public AvailableDocumentsDto(DomainPatientId domainPatientId)
            : this()
        {
            DomainPatientId = domainPatientId;
        }

        public DomainPatientId DomainPatientId { get; set; }
        public List<DocumentMetadata> DocumentMetadatas { get; set; }
    }

    /// <summary>The formats a document's metadata is read from.</summary>
    public enum ContentFormat
    {
        Cda,
        Xacml
    }

    /// <summary>A document to retrieve: its id, its repository and its community.</summary>
    public class DocumentInfo
    {
        public string DocumentId { get; set; }
        public string HomeCommunityId { get; set; }
        public string RepositoryId { get; set; }
    }

    /// <summary>A document whose metadata (or related documents) is asked for.</summary>
    public class DocumentMetadataInfo
    {
        public string DocumentId { get; set; }
        public string DocumentUuid { get; set; }
        public string HomeCommunityId { get; set; }
        public int? DocumentVersion { get; set; }
    }

    /// <summary>A patient's address as a document's patient information gives it.</summary>
    public class Address
    {
        public Address()
        {
        }

        public Address(string addressLine, string city, string state, string zipCode)
            : this(addressLine, city, state, zipCode, null)
        {
        }

        public Address(string addressLine, string city, string state, string zipCode, string country)
        {
            AddressLine = addressLine;
            City = city;
            State = state;
            ZipCode = zipCode;
            Country = country;
        }

        public string AddressLine { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public string ZipCode { get; set; }
        public string Country { get; set; }
    }

    /// <summary>The documents read from XDM media (each document's metadata with its content) and the media's style sheet.</summary>
    public class OpenXdmResponseDto
    {
        public List<Tuple<DocumentMetadata, byte[]>> Documents { get; set; }
        public byte[] StyleSheetData { get; set; }
        public string StyleSheetUri { get; set; }
    }
}
