using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.ServiceModel;
using GalraNo.Hie.Gateway.Contracts.DiscoveryService.DataContracts;

namespace GalraNo.Hie.Gateway.Contracts.DiscoveryService.ServiceContracts
{
    /// <summary>The gateway's discovery service: its regional exchanges (RHIOs), its service addresses, its version.</summary>
    [ServiceContract]
    public interface IHieGatewayDiscoveryService
    {
        [OperationContract]
        GetRhiosInfoResponse GetRhiosInfo(GetRhiosInfoRequest getRhiosInfoRequest);

        [OperationContract]
        GetServiceInfoResponse GetServiceInfo(GetServiceInfoRequest getServiceInfoRequest);

        [OperationContract]
        GetAllServiceInfosResponse GetAllServiceInfos(GetAllServiceInfosRequest getAllServiceInfosRequest);

        [OperationContract]
        string GetHieGatewayVersion();
    }
}

namespace GalraNo.Hie.Gateway.Contracts.DiscoveryService.DataContracts
{
    /// <summary>One regional exchange the gateway serves, by the external system it stands for.</summary>
    [DataContract]
    public class RhioInfoDto
    {
        [DataMember]
        public int ExternalSystemId { get; set; }

        [DataMember]
        public string Name { get; set; }

        [DataMember]
        public bool IsDefault { get; set; }

        [DataMember]
        public bool DirectProject { get; set; }

        /// <summary>The exchange keeps patient consent.</summary>
        [DataMember]
        public bool Consent { get; set; }
    }

    /// <summary>The exchanges of the given external systems; all of them where the list is empty.</summary>
    [DataContract]
    public class GetRhiosInfoRequest : IUserContextEnforceable
    {
        [DataMember]
        public UserContextDto UserContext { get; set; }

        [DataMember]
        public List<int> ExternalSystemIdList { get; set; }
    }

    [DataContract]
    public class GetRhiosInfoResponse : MessageResponse<ServiceStatus, List<RhioInfoDto>>
    {
        public GetRhiosInfoResponse()
        {
        }

        public GetRhiosInfoResponse(ServiceStatus status, List<RhioInfoDto> value)
            : base(status, value)
        {
        }

        public GetRhiosInfoResponse(ServiceStatus status, string message)
            : base(status, message)
        {
        }
    }

    /// <summary>The gateway's own services, as the discovery service names them.</summary>
    [DataContract]
    public enum GalraNoServiceEnum
    {
        [EnumMember] Audit,
        [EnumMember] GalraNoService,
        [EnumMember] ContentGenerationService,
        [EnumMember] Xds,
        [EnumMember] Xdr,
        [EnumMember] Patient,
        [EnumMember] MirthProxy,
        [EnumMember] EMPI,

        // The gateway's discovery service names its services by their class names: the same
        // services as above under other names (not data members, so the wire keeps the names
        // above), and two that only it lists.
        AtnaAuditClientService = Audit,
        XdsService = Xds,
        PatientService = Patient,
        MirthProxyService = MirthProxy,
        [EnumMember] HpdService = 100,
        [EnumMember] SequenceAcknowledgementService = 101
    }

    /// <summary>Where one of the gateway's services listens.</summary>
    [DataContract]
    public class ServiceInfoDto
    {
        [DataMember]
        public GalraNoServiceEnum Name { get; set; }

        [DataMember]
        public Uri Url { get; set; }
    }

    [DataContract]
    public class GetServiceInfoRequest : IUserContextEnforceable
    {
        [DataMember]
        public UserContextDto UserContext { get; set; }

        [DataMember]
        public GalraNoServiceEnum ServiceName { get; set; }
    }

    [DataContract]
    public class GetServiceInfoResponse : MessageResponse<ServiceStatus, ServiceInfoDto>
    {
        public GetServiceInfoResponse()
        {
        }

        public GetServiceInfoResponse(ServiceStatus status, ServiceInfoDto value)
            : base(status, value)
        {
        }

        public GetServiceInfoResponse(ServiceStatus status, string message)
            : base(status, message)
        {
        }

        public GetServiceInfoResponse(ServiceStatus status, ServiceInfoDto value, string message)
            : base(status, value, message)
        {
        }
    }

    [DataContract]
    public class GetAllServiceInfosRequest : IUserContextEnforceable
    {
        [DataMember]
        public UserContextDto UserContext { get; set; }
    }

    [DataContract]
    public class GetAllServiceInfosResponse : MessageResponse<ServiceStatus, Dictionary<GalraNoServiceEnum, ServiceInfoDto>>
    {
        public GetAllServiceInfosResponse()
        {
        }

        public GetAllServiceInfosResponse(ServiceStatus status, Dictionary<GalraNoServiceEnum, ServiceInfoDto> value)
            : base(status, value)
        {
        }

        public GetAllServiceInfosResponse(ServiceStatus status, string message)
            : base(status, message)
        {
        }
    }
}
