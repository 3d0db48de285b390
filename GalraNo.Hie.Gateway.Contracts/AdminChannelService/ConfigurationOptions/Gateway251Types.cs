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
    }

}
