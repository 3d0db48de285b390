using System;

namespace GalraNo.GaldaRel.Contracts
{
    /// <summary>Kind of a queue processor's notification (status, polling, transaction, error...).</summary>
    public enum enumQueueProcessorMessageType
    {
        Unknown = 0,
        Info,
        Information,
        INFORMATION,
        Debug,
        DEBUG,
        DEBUG_MSG,
        Trace,
        Verbose,
        Error,
        ERROR,
        Errored,
        Exception,
        WARN,
        Event,
        Status,
        StatusChange,
        Start,
        End,
        Complete,
        Success,
        Processed,
        Progress,
        Initialize,
        Configuration,
        Normal,
        Timer,
        Trans,
        Transaction,
        TransComplete,
        TRANS_COMPLETE,
        TRANS_ERROR,
        EndSendMsg,
        EXPORT_INFO,
        BENEFIT_INQUIRY_RESULT,
        READACK,
        REFRESH,
        ResetCounters,
        NewUpgrade,
        ThreadFailure,
        Worked,
        QueueDebug,
        QueueError,
        QueueEvent,
        QueueInfo,
        general,
        processor,
        MsgPending,
        MsgClientStatus,
        MsgPollingStart,
        MsgPollingEnd,
        MsgTransaction,
        MsgEligibilityCheck,
        MsgUpdateAvailable,
        MsgListening,
        MsgError
    }

    /// <summary>Where the certificate that signs the transport's requests comes from.</summary>
    public enum enumCertificateTypes
    {
        XmlCertificate = 0,
        File,
        ClientCertificate,
        DefaultServerCert,
        TLSClient,
        ComputerStore,
        Machine,
        UserStore,
        User
    }

    /// <summary>Kind of a message passed over .NET Remoting between the service and its monitors.</summary>
    public enum enumRemotingMessageType
    {
        MsgGeneral = 0,
        MsgClientStatus,
        MsgError
    }

    /// <summary>State of a long-running process.</summary>
    public enum enumLongProcessState
    {
        Waiting = 0,
        Running,
        Finished
    }

    /// <summary>Unit of a queue processor's polling period.</summary>
    public enum PollingInterval
    {
        Seconds = 0,
        Minutes,
        Hours,
        Days,
        // The same units under the names some queue processors give them.
        Second = Seconds,
        Minute = Minutes,
        // Set by processors that poll on their own schedule; the scheduler reads them as Hours.
        PollingIntervalNone,
        Immediate,
        DailyAfterFixedTime,
        // The units under the names the server-side processors give them.
        PollingMinutes = Minutes,
        PollingDays = Days,
        // The units under the names the portal plug-ins (140) give them.
        SECONDS = Seconds,
        Minutely = Minutes,
        Hour = Hours,
        Hourly = Hours,
        Daily = Days,
        // Named spans of the portal plug-ins (140) that no source gives a value: new values, only
        // uniqueness matters; the scheduler reads any of them as Hours.
        FifteenMinutes = 100,
        Minute30,
        Minutes_30,
        Every3Hours,
        EveryOtherDay,
        Weekly
    }

    /// <summary>Where a queue processor may run.</summary>
    /// <summary>Whether a queue processor configuration has been loaded.</summary>
    public enum QueueProcessorConfigState
    {
        Unknown = 0,
        Valid,
        Error
    }

    /// <summary>The message queue a configuration reads and writes.</summary>
    public enum MessagesQueues
    {
        Unknown = 0,
        None,
        GaldaRel,
        Messages,
        Import,
        IMPORT,
        Incoming,
        InboundQueue,
        Outbound,
        SENDING,
        RECEIVING,
        NextMDExport,
        MessageQueueClient,
        ServerMessageQueue
    }


    /// <summary>Kind of a report parameter of the configuration screens.</summary>
    public enum enumParamDataTypes
    {
        param_String = 0,
        param_Numeric,
        param_TrueFalse,
        param_YesNo,
        param_DSNEntry,
        param_DirectoryPath,
        param_FilePath,
        param_SQLSelectList
    }
}

namespace GalraNo.GaldaRel.Attributes
{
    public enum QueueProcessorScope
    {
        Session = 0,
        Any,
        Global,
        Shared,
        ClientDB,
        PortalServerDB,
        Server,
        ServerProcessor,
        Foothold,
        Configuration
    }

    /// <summary>Product a message processor belongs to.</summary>
    public enum MessageProcessorProductCategory
    {
        Default = 0,
        Base,
        CORE,
        Core,
        GaldaRel,
        GALDAREL,
        GaldaRelPlus,
        NextMD,
        PatientPortal,
        Messages,
        General,
        GalraNo,
        GalraNoServices,
        GalraNoWasBackboneProduct,
        CollateCommunications,
        CommServer,
        Erx,
        eRx,
        ePTAccess,
        MDMDIServer,
        MailOrderIntegrator
    }

    /// <summary>Priority of a message type; a queue processor may be limited to one priority.</summary>
    public enum MessagePriority
    {
        Normal = 0,
        NORMAL = Normal,
        High,
        Low,
        Lower,
        VeryLow
    }
}
