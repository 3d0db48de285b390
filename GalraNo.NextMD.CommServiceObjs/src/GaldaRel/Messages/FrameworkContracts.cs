// The queue-processor framework's own contracts: the interfaces its base classes implement and its
// plug-ins, transports and remoting hosts are handed as, and the event delegates they raise. The files
// of both halves name them under GalraNo.GaldaRel.Messages and GalraNo.GaldaRel.Contracts; written from
// their callers and implementers in this part.
using System;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Practice;
using GalraNo.NextMD.Messages;

namespace GalraNo.GaldaRel.Messages
{
    /// <summary>A queue processor's settings, session and configuration source in one.</summary>
    public interface iQueueProcessorConfig : ISession, ISessionProvider, IConfigurationProvider
    {
        string Name { get; set; }

        string InstanceName { get; set; }

        OdbcDataSource DSNEntry { get; set; }

        bool Enabled { get; set; }

        bool EnableLogFile { get; set; }

        string LogDirectory { get; set; }

        string LogArchiveDirectory { get; set; }

        int LoggingEventThreshold { get; set; }

        int MaxProcessingAttempts { get; set; }

        long PollingPeriod { get; set; }

        PollingInterval Interval { get; set; }

        MessagesQueues QueueType { get; }

        void LoadSettings();
    }

    /// <summary>A notification a queue processor raises.</summary>
    public interface iQueueProcessorMessage
    {
    }

    public delegate void OnQueueProcessorEvent(iQueueProcessorMessage message);

    /// <summary>A line an automated test reports.</summary>
    public delegate void AutomatedTestEvent(string msg);

    /// <summary>The end of one transaction, as the statistics count it.</summary>
    public interface iTransactionCompleteEvtArgs
    {
        string MessageType { get; }

        bool WasSucessful { get; }

        string ErrorMessage { get; }

        string TimeStamp { get; }

        long ProcessingTime { get; }
    }

    /// <summary>The counters of one message type.</summary>
    public interface iBRILELIXStatistic
    {
        string MessageType { get; }

        string Name { get; }

        int Count { get; }

        int CountSucessful { get; }

        int CountFailed { get; }

        string LastTransTime { get; }

        void Reset();

        void Update(bool WasSuccessful, long trans_time, string errMsg);
    }

    /// <summary>The counters of all message types.</summary>
    public interface iBRILELIXTransactionStatistcs
    {
    }

    public delegate void evtOnGaldaRelStatisticUpdated(object sender, iTransactionCompleteEvtArgs evt);

    /// <summary>A registered handler of a message type.</summary>
    public interface iMessageTypeHandler
    {
        string Name { get; }

        string TypeID { get; }

        string TypeGUID { get; }

        string Description { get; }
    }

    /// <summary>A status line a message processor publishes.</summary>
    public interface iMessageProcessorStatusMsg
    {
    }

    /// <summary>A message passed over .NET Remoting between the service and its monitors.</summary>
    public interface iRemotingMessage
    {
        string TimeStamp { get; }

        string Message { get; }

        string SourceID { get; }

        string SourceName { get; }

        string DatabaseName { get; }

        enumRemotingMessageType MessageType { get; }

        iRemotingMessage Clone();
    }

    public delegate void OnRemoteHostOnEvent(iRemotingMessage message);

    /// <summary>The service's remoting host that monitors subscribe to.</summary>
    public interface iRemoteHost
    {
    }

    /// <summary>A monitor subscribed to the remoting host.</summary>
    public interface iRemoteClient
    {
        string Name { get; set; }

        string ID { get; set; }

        void FireMessageReceived(iRemotingMessage msg);
    }

    public delegate void evtOnPracticeSelected(GaldaRelPractice practice, bool selected);

    public delegate void evtOnAllPracticesSelected(bool selected);
}

namespace GalraNo.GaldaRel.Contracts
{
    /// <summary>A running queue processor, as its host and its message processors reach it.</summary>
    public interface iQueueProcessor
    {
        string Name { get; }

        event OnQueueProcessorEvent OnEvent;

        void Start();

        void Stop();

        string PollNow(bool ignoreNextRunTime);

        /// <summary>The interface engine agents the processor shares with its message processors.</summary>
        GalraNo.GaldaRel.Interfaces.NGRosettaProxy RosettaAgents { get; }

        /// <summary>A practice management business model for one payment or update.</summary>
        GalraNo.NextMD.Interfaces.NGBizModelProxy CreateBizModel();
    }

    /// <summary>A message type's processor, created by its handler for one message.</summary>
    public interface iMessageProcessor : IDisposable
    {
        MessageHandlerDictionary ParentHandlerList { get; set; }

        iQueueProcessor ParentProcessor { get; set; }

        string LastErrorMsg { get; }

        string InformationMessage { get; }

        bool YieldToNextMessage { get; }

        bool ProcessMessageClient();

        bool ProcessMessageClientNoTransaction();

        bool ChainedMessageCallback(ClientDatabaseConnection cdb, GalraNo.GaldaRel.Transport.GaldaRelTransportLayer transport);

        bool ProcessMessageServer();

        bool PreProcessClientMessage(ClientDatabaseConnection cdb);

        bool PreProcessServerMessage(ClientDatabaseConnection cdb);

        bool PostProcessClientMessage(ClientDatabaseConnection cdb, bool WasTransSuccessful, string success_msg);

        bool PostProcessClientMessage(ClientDatabaseConnection cdb, bool WasTransSuccessful, string success_msg, bool deleteMessage);

        bool PostProcessServerMessage(ClientDatabaseConnection cdb, bool WasTransSuccessful, string success_msg);

        bool PostProcessServerMessage(ClientDatabaseConnection cdb, bool WasTransSuccessful, string success_msg, bool deleteMessage);
    }

    /// <summary>A processor of one queued message on the client or the server side.</summary>
    public interface iQueuedMessageProcessor
    {
        bool ProcessMessageServer();
        string LastErrorMsg { get; }
    }

    /// <summary>The portal server's answer to a posted message.</summary>
    public interface iGaldaRelMessageResult
    {
        string ID { get; set; }
        string Message { get; set; }
        string Status { get; set; }
        string TimeStamp { get; set; }
        bool WasSuccessful { get; set; }
    }

    /// <summary>The connection settings a transport layer is built from.</summary>
    public interface iClientCommunicationsConfig
    {
        string ServerAddress { get; set; }

        string ProxyServerAddress { get; set; }

        string ServiceOverrideName { get; set; }

        string SSLCertificateName { get; set; }

        string TCPIPPortNumber { get; set; }

        enumCertificateTypes SSLCertificateLocation { get; set; }

        bool CompressionEnabled { get; set; }
    }

    /// <summary>How a site exchanges messages, documents and settings with the portal server.</summary>
    public interface IMessageTransport
    {
        bool Connect();
        bool Disconnect();
        bool Ping();
        iGaldaRelMessageResult PostMessage(iGaldaRelMessage msg, bool IgnoreFileattachmentName);
        iGaldaRelMessageResult PostMessageNTier(object msg, bool IgnoreFileattachmentName);
        iGaldaRelMessage FetchMessage(string EnterpriseID);
        object FetchMessageNTier(string EnterpriseID);
        object[] FetchMessageNTier(string EnterpriseID, int maxRecords);
        bool PostProcessMessage(string MessageID, string dbprofile, bool WasSucessful, string msg);
        bool PostProcessMessageNTier(string MessageID, string dbprofile, string messageType, bool WasSucessful, string msg);
        bool PostProcessMessageV3(QueuedMessage[] messages, string dbprofile);
        bool CheckUserNameAvailable(string UserName, string dbProfile);
        string GetCertificate(string dbProfile, ZENDAVOContactInfo info);
        void SaveContactInfo(string dbProfile, ZENDAVOContactInfo info);
        void SaveSettings(string dbProfile, ZENDAVOConfigEntity[] entities);
        ZENDAVOConfigEntity[] FetchSettings(string dbProfile, ZENDAVOConfigEntity searchCriteria);
        string LastErrorMessage { get; set; }
        bool ForcePostProcessingOfMessage { get; }
        bool IsEnrolled(String personId, string dbProfile);
        void PostDocument(string nxPracticeid, string personId, string docName, string docType, byte[] fileData, string dbProfile);
    }
}

// Sub-namespaces the framework's files import and take no type from.
namespace GalraNo.GaldaRel.Messages.comService { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.Messages.Extensions { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.Messages.Data { internal static class NamespaceMarker { } }

namespace GalraNo.NextMD
{
    public delegate void LongProcessNotifyEvent(object sender, LongProcessEvent e);
}

namespace GalraNo.Core.UI
{
    public delegate void PublishHelpText(object sender, string helpText);

    /// <summary>The practice picker as its data model drives it.</summary>
    public interface iSelectPracticesPresent
    {
        event evtOnPracticeSelected OnPracticeSelected;

        event evtOnAllPracticesSelected OnAllPracticesSelected;

        GaldaRelPractice[] Practices { get; set; }

        bool AllSelected { get; set; }
    }
}
