using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Interfaces.TransportLayer;

namespace GalraNo.Interfaces.DTL
{
    /// <summary>An interface agent's data translation layer: the agent it runs for and the iREM message it builds.</summary>
    public abstract class DTLBase
    {
        protected AgentInfo agentInfo;
        protected EZiREM iREM;

        protected DTLBase(AgentInfo agentInfo)
        {
            this.agentInfo = agentInfo;
        }
    }

    public interface IImporter
    {
    }

    /// <summary>An import agent: each message that its transport receives is handed to transportProvider_OnReceive.</summary>
    public abstract class ImportBase : DTLBase
    {
        protected readonly ITransportProvider transportProvider;

        protected ImportBase(AgentInfo agentInfo, ITransportProvider transportProvider)
            : base(agentInfo)
        {
            this.transportProvider = transportProvider;
            transportProvider.OnReceive += transportProvider_OnReceive;
        }

        /// <summary>Starts a new iREM message for the received message.</summary>
        protected virtual void transportProvider_OnReceive(object sender, ProviderEventArgs e)
        {
            iREM = new EZiREM(agentInfo);
        }
    }

}
