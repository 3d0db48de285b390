using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Contracts.AdminChannelService.Agent
{
    public class AgentDto
    {
    }

    public class AgentRequest
    {
        public AgentRequest AgentTypes { get; set; }
    }

}
