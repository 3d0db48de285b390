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

        /// <summary>Raised with each message the import parsed, for the agent's business logic.</summary>
        public event EventHandler<MessageParsedEventArgs> OnMessageParsed;

        protected void FireMessageParsed(EZiREM intMsg, EZiREM intRsp)
        {
            if (OnMessageParsed != null)
            {
                agentInfo.Trace("ImportBase.FireMessageParsed() calling subscribers");
                OnMessageParsed(this, new MessageParsedEventArgs(intMsg, intRsp));
            }
        }

        /// <summary>Records the state the message ended in on its queue entry.</summary>
        protected void UpdateMessageQueueStatus(GalraNo.Interfaces.DataModel.QueueEntry entry, QueueEntryState.State state, string responseMessage)
        {
            if (entry == null) return;
            entry.State = state.ToString();
            if (entry.ParentCollection != null)
            {
                using (var db = agentInfo.CreateDBClient())
                {
                    entry.ParentCollection.Commit(db);
                }
            }
        }

        /// <summary>Counts the message in the agent's figures by the state it ended in.</summary>
        protected void SetInstrumentation(QueueEntryState.State state)
        {
            switch (state)
            {
                case QueueEntryState.State.Completed:
                    agentInfo.Metrics.SuccessCount++;
                    break;
                case QueueEntryState.State.HeldInQueue:
                    break;
                default:
                    agentInfo.Metrics.FailedCount++;
                    break;
            }
        }
    }

}

namespace GalraNo.Interfaces.DTL.ExternalSystem
{
    /// <summary>The C32 (HITSP summary document) external system that CCD agents cross-reference codes through.</summary>
    public static class C32
    {
        public const string Name = "C32";
    }
}
