using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Contracts
{
    /// <summary>Outcome of a gateway call.</summary>
    [DataContract]
    public enum ServiceStatus
    {
        [EnumMember] Success,
        [EnumMember] Error,

        // Names that the gateway gives the same outcomes.
        ApplicationError = Error,
        Ok = Success,
        Failed = Error,
        Failure = Error
    }

    /// <summary>A gateway reply: its status and, where the call failed, the reason.</summary>
    [DataContract]
    public class MessageResponse<TStatus>
    {
        public MessageResponse()
        {
        }

        public MessageResponse(TStatus status)
        {
            Status = status;
        }

        public MessageResponse(TStatus status, string message)
        {
            Status = status;
            Message = message;
        }

        [DataMember]
        public TStatus Status { get; set; }

        [DataMember]
        public string Message { get; set; }
    }

    /// <summary>A gateway reply that carries a value.</summary>
    [DataContract]
    public class MessageResponse<TStatus, TValue> : MessageResponse<TStatus>
    {
        public MessageResponse()
        {
        }

        public MessageResponse(TStatus status)
            : base(status)
        {
        }

        public MessageResponse(TStatus status, TValue value)
            : base(status)
        {
            Value = value;
        }

        public MessageResponse(TStatus status, string message)
            : base(status, message)
        {
        }

        public MessageResponse(TStatus status, TValue value, string message)
            : base(status, message)
        {
            Value = value;
        }

        [DataMember]
        public TValue Value { get; set; }
    }

    /// <summary>A request that names the calling application, user, enterprise and practice.</summary>
    public interface IUserContextEnforceable
    {
        UserContextDto UserContext { get; set; }
    }

    /// <summary>Who calls the gateway: the application token (an encrypted UTC time) and the user's context.</summary>
    [DataContract]
    public class UserContextDto
    {
        public string Profile { get; set; }
        public System.Guid InterfaceId { get; set; }
        [DataMember]
        public System.Guid CqmProviderId { get; set; }

        [DataMember]
        public string AppIdentifier { get; set; }

        [DataMember]
        public string UserId { get; set; }

        [DataMember]
        public string EnterpriseId { get; set; }

        [DataMember]
        public string PracticeId { get; set; }

        [DataMember]
        public System.Guid PersonId { get; set; }

        [DataMember]
        public string ExternalSystemId { get; set; }
    }
}
