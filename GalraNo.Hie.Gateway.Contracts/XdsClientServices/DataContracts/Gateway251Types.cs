using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.HpdServices.DataContracts;
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts
{
    public class Author
    {
    }

    public class CreateXdmRequest : IUserContextEnforceable
    {
        public UserContextDto UserContext { get; set; }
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
        public List<Author> Authors { get; set; }
        public string SourceId { get; set; }
        public string Description { get; set; }
    }

    public class FindAvailableDocumentsRequest : IUserContextEnforceable
    {
        public UserContextDto UserContext { get; set; }
        public string MasterPatientId { get; set; }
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
        public UserContextDto UserContext { get; set; }
    }

    public class GetMetadataResponse : MessageResponse<ServiceStatus, DocumentMetadata>
    {
        public DocumentMetadata Value { get; set; }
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

    public class IntendedRecipient
    {
    }

    public class OpenXdmRequest : IUserContextEnforceable
    {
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

    public class ProviderDto
    {
    }

    public class PublishDocumentRequest
    {
        public UserContextDto UserContext { get; set; }
    }

    public class PublishMultipleDocumentsRequest
    {
        public UserContextDto UserContext { get; set; }
    }

    public class PublishSnapShotRequest : IUserContextEnforceable
    {
        public DomainPatientId MasterPatientId { get; set; }
        public UserContextDto UserContext { get; set; }
        public DocumentMetadata DocumentMetadata { get; set; }
    }

    public class RegisterStoreDocumentRequest : IUserContextEnforceable
    {
        public UserContextDto UserContext { get; set; }
        public string SubmissionSetUuid { get; set; }
        public string SubmissionSetUniqueId { get; set; }
        public DateTime SubmissionTime { get; set; }
    }

    public class RetrieveDocumentAndAssociationMetadataRequest : IUserContextEnforceable
    {
        public UserContextDto UserContext { get; set; }
        public string DocumentMetadataInfos { get; set; }
    }

    public class RetrieveDocumentDto
    {
        public string Error { get; set; }
    }

    public class RetrieveDocumentMetadataRequest : IUserContextEnforceable
    {
        public UserContextDto UserContext { get; set; }
        public string DocumentUuids { get; set; }
        public string DocumentIds { get; set; }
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
        public UserContextDto UserContext { get; set; }
        public string Documents { get; set; }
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
        public string DocumentMetadataInfos { get; set; }
        public string AssociationTypes { get; set; }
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
        public DocumentMetadata DocumentMetadata { get; set; }
        public UserContextDto UserContext { get; set; }
        public string SubmissionSetUuid { get; set; }
        public string SubmissionSetUniqueId { get; set; }
        public DateTime SubmissionTime { get; set; }
        public DocumentStatusMetadata DocumentStatusMetadata { get; set; }
    }

    public class XdmDirectoryDto
    {
        public string Directories { get; set; }
    }

    public class XdmFileDto
    {
    }

    public class XdsPatient
    {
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
        public string DomainPatientId { get; set; }
    }

    public class OpenXdmResponseDto
    {
    }
}
