using GalraNo.Hie.Gateway.Contracts;
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Contracts.GalraNoServices.ServiceContracts
{
    public class GetDirectAddressForInboundProviderRequest
    {
        public UserContextDto UserContext { get; set; }
        public Guid ProviderId { get; set; }
    }

    public class GetDirectAddressForInboundProviderResponse : MessageResponse<ServiceStatus>
    {
        public GetDirectAddressForInboundProviderResponse()
        {
        }

        public GetDirectAddressForInboundProviderResponse(ServiceStatus status)
            : base(status)
        {
        }

        public GetDirectAddressForInboundProviderResponse(ServiceStatus status, string message)
            : base(status, message)
        {
        }
        public string DirectAddress { get; set; }
    }

    public class GetDirectAddressForOutboundProviderRequest : IUserContextEnforceable
    {
        public UserContextDto UserContext { get; set; }
        public Guid ProviderId { get; set; }
        public string ExternalPracticeId { get; set; }
    }

    public class GetDirectAddressForOutboundProviderResponse : MessageResponse<ServiceStatus>
    {
        public GetDirectAddressForOutboundProviderResponse()
        {
        }

        public GetDirectAddressForOutboundProviderResponse(ServiceStatus status)
            : base(status)
        {
        }

        public GetDirectAddressForOutboundProviderResponse(ServiceStatus status, string message)
            : base(status, message)
        {
        }
        public string DirectAddress { get; set; }
    }

    public class GetOutboundDetailsFromEmailRequest : IUserContextEnforceable
    {
        public string Email { get; set; }
        public UserContextDto UserContext { get; set; }
        public int ExternalSystemId { get; set; }
    }

    public class GetOutboundDetailsFromEmailResponse : MessageResponse<ServiceStatus>
    {
        public GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts.OutboundReferralRecipientInfoDto OutboundReferralRecipientInfoDto { get; set; }
        public GetOutboundDetailsFromEmailResponse()
        {
        }

        public GetOutboundDetailsFromEmailResponse(ServiceStatus status)
            : base(status)
        {
        }

        public GetOutboundDetailsFromEmailResponse(ServiceStatus status, string message)
            : base(status, message)
        {
        }
    }

    public class GetProviderIdForNpiRequest : IUserContextEnforceable
    {
        public UserContextDto UserContext { get; set; }
        public string Npi { get; set; }
    }

    public class GetProviderIdForNpiResponse : MessageResponse<ServiceStatus>
    {
        public GetProviderIdForNpiResponse()
        {
        }

        public GetProviderIdForNpiResponse(ServiceStatus status)
            : base(status)
        {
        }

        public GetProviderIdForNpiResponse(ServiceStatus status, string message)
            : base(status, message)
        {
        }
        public Guid ProviderId { get; set; }
    }

    public class GetProviderIdForUserRequest : IUserContextEnforceable
    {
        public UserContextDto UserContext { get; set; }
        public int UserId { get; set; }
    }

    public class GetProviderIdForUserResponse : MessageResponse<ServiceStatus>
    {
        public GetProviderIdForUserResponse()
        {
        }

        public GetProviderIdForUserResponse(ServiceStatus status)
            : base(status)
        {
        }

        public GetProviderIdForUserResponse(ServiceStatus status, string message)
            : base(status, message)
        {
        }
        public Guid ProviderId { get; set; }
    }

    public interface IConsentUploadService
    {
    }



}

namespace GalraNo.Hie.Gateway.Contracts.GalraNoServices.ServiceContracts
{
    using System;
    using System.Collections.Generic;
    using System.ServiceModel;
    using System.ServiceModel.Channels;
    using GalraNo.Hie.Gateway.Contracts;
    using GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts;

    [ServiceContract]
    public interface IGalraNoService
    {
        [OperationContract]
        StoreHieDocumentResponse StoreHieDocument(StoreHieDocumentRequest requestDto);

        [OperationContract]
        Contracts.GalraNoServices.DataContracts.StoreHieSubmissionSetResponse StoreHieSubmissionSet(Contracts.GalraNoServices.DataContracts.StoreHieSubmissionSetRequest requestDto);

        [OperationContract]
        Contracts.GalraNoServices.DataContracts.NotifyProviderResponse NotifyProvider(Contracts.GalraNoServices.DataContracts.NotifyProviderRequest requestDto);

        [OperationContract]
        Contracts.MessageResponse<ServiceStatus, FindCodesResponseDto> FindCodes(FindCodesRequestDto requestDto);

        [OperationContract]
        Contracts.MessageResponse<ServiceStatus> AuditHieTransaction(Contracts.GalraNoServices.DataContracts.HieTransactionAuditRequestDto requestDto);

        [OperationContract]
        Contracts.GalraNoServices.ServiceContracts.GetProviderIdForNpiResponse GetProviderIdForNpi(Contracts.GalraNoServices.ServiceContracts.GetProviderIdForNpiRequest request);

        [OperationContract]
        Contracts.GalraNoServices.ServiceContracts.GetProviderIdForUserResponse GetProviderIdForUser(Contracts.GalraNoServices.ServiceContracts.GetProviderIdForUserRequest request);

        [OperationContract]
        Contracts.GalraNoServices.ServiceContracts.GetDirectAddressForInboundProviderResponse GetDirectAddressForInboundProvider(Contracts.GalraNoServices.ServiceContracts.GetDirectAddressForInboundProviderRequest request);

        [OperationContract]
        Contracts.GalraNoServices.ServiceContracts.GetDirectAddressForOutboundProviderResponse GetDirectAddressForOutboundProvider(Contracts.GalraNoServices.ServiceContracts.GetDirectAddressForOutboundProviderRequest request);

        [OperationContract]
        Contracts.GalraNoServices.ServiceContracts.GetOutboundDetailsFromEmailResponse GetOutboundDetailsFromEmail(Contracts.GalraNoServices.ServiceContracts.GetOutboundDetailsFromEmailRequest request);

        [OperationContract]
        Contracts.GalraNoServices.DataContracts.GetDirectAddressForOutboundExternalPracticeResponse GetDirectAddressForOutboundExternalPractice(Contracts.GalraNoServices.DataContracts.GetDirectAddressForOutboundExternalPracticeRequest request);

        [OperationContract]
        Contracts.GalraNoServices.DataContracts.PatientConsentedResponse PatientConsented(Contracts.GalraNoServices.DataContracts.PatientConsentedRequest request);

        [OperationContract]
        Contracts.GalraNoServices.DataContracts.PatientConsentedResponse PatientConsentedForAnyPractice(Contracts.GalraNoServices.DataContracts.PatientConsentedForAnyPracticeRequest request);

        [OperationContract]
        Contracts.GalraNoServices.DataContracts.HieDocumentExistsResponse HieDocumentExists(Contracts.GalraNoServices.DataContracts.HieDocumentExistsRequest request);

        [OperationContract]
        Contracts.GalraNoServices.DataContracts.OnDemandRegistrationExistsResponse OnDemandRegistrationExists(Contracts.GalraNoServices.DataContracts.OnDemandRegistrationExistsRequest request);

        [OperationContract]
        Contracts.GalraNoServices.DataContracts.GetOnDemandDocumentResponse GetOnDemandDocument(Contracts.GalraNoServices.DataContracts.GetOnDemandDocumentRequest request);

        [OperationContract]
        Contracts.GalraNoServices.DataContracts.FindPatientsResponse FindPatients(Contracts.GalraNoServices.DataContracts.FindPatientsRequest request);

        [OperationContract]
        Contracts.GalraNoServices.DataContracts.SetTemplateReferralCrossReferenceIdResponse SetTemplateReferralCrossReferenceId(Contracts.GalraNoServices.DataContracts.SetTemplateReferralCrossReferenceIdRequest request);

        [OperationContract]
        Contracts.GalraNoServices.DataContracts.SetTemplateReferralStatusResponse SetTemplateReferralStatus(Contracts.GalraNoServices.DataContracts.SetTemplateReferralStatusRequest request);

        [OperationContract]
        SetDeliveryHieDocumentStatusResponse SetDeliveryHieSubSetStatus(SetDeliveryHieDocumentStatusRequest request);

        [OperationContract]
        GetDeliveryHieStatusResponse GetDeliveryHieStatus(SequenceRequest request);

        [OperationContract]
        CreateMessageContentForSubmissionSetResponse CreateAndPackageMessageContentForSubmissionSet(CreateMessageContentForSubmissionSetRequest request);
    }
}

namespace GalraNo.Hie.Gateway.Contracts.GalraNoServices.ServiceContracts
{
    using System;
    using System.Collections.Generic;
    using System.ServiceModel;
    using System.ServiceModel.Channels;
    using GalraNo.Hie.Gateway.Contracts;
    using GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts;

    [ServiceContract]
    public interface IContentGenerationService
    {
        [OperationContract]
        RegisterOnDemandResponse RegisterOnDemandDocument(RegisterOnDemandRequest request);

        [OperationContract]
        GenerateContentResponse GenerateContent(GenerateContentRequest request);

        [OperationContract]
        MessageResponse<ServiceStatus> StoreHieDocument(StoreIremRequest request);

        [OperationContract]
        MessageResponse<ServiceStatus> NotifyProvider(StoreIremRequest request);

        [OperationContract]
        MessageResponse<ServiceStatus> FindPatients(StoreIremRequest request);
    }
}
