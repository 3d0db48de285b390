using GalraNo.Hie.Gateway.Contracts;
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Contracts.AdminChannelService.ConfigurationOptions
{
    public class GetBindingTimeoutRequest
    {
    }

    public class GetBindingTimeoutResponse : MessageResponse<ServiceStatus>
    {
        public int Timeout { get; set; }
        public GetBindingTimeoutResponse()
        {
        }

        public GetBindingTimeoutResponse(ServiceStatus status)
            : base(status)
        {
        }

        public GetBindingTimeoutResponse(ServiceStatus status, string message)
            : base(status, message)
        {
        }
    }

    public class SaveBindingTimeoutRequest
    {
        public int Timeout { get; set; }
    }

    /// <summary>One configuration option row: application, instance, key and value.</summary>
    public class ConfigurationOptionsDto
    {
        public string AppName { get; set; }
        public string InstanceName { get; set; }
        public string KeyName { get; set; }
        public string OptionValue { get; set; }
        public int CreatedBy { get; set; }
        public int ModifiedBy { get; set; }
        public DateTime ModifyTimestamp { get; set; }
    }
}
