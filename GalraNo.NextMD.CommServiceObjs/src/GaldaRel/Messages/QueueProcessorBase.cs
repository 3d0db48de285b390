using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;

namespace GalraNo.GaldaRel.Messages
{
    /// <summary>
    /// The queue-processor base under the name the GaldaRel plug-ins use: the framework's one
    /// implementation is GalraNo.NextMD.Messages.QueueProcessorBase, which this passes through to.
    /// </summary>
    public abstract class QueueProcessorBase<TConfigClass> : GalraNo.NextMD.Messages.QueueProcessorBase<TConfigClass> where TConfigClass : iQueueProcessorConfig
    {
        public QueueProcessorBase(OdbcDataSource dsn, iQueueProcessorConfig config)
            : base(dsn, config)
        { }

        public QueueProcessorBase(OdbcDataSource dsn, iQueueProcessorConfig config, string name)
            : base(dsn, config, name)
        { }
    }

    /// <summary>
    /// The queue-processor settings base under the name the GaldaRel configurations use: the
    /// framework's one implementation is GalraNo.NextMD.Messages.QueueProcessorConfigBase.
    /// </summary>
    [System.Serializable]
    public abstract class QueueProcessorConfigBase : GalraNo.NextMD.Messages.QueueProcessorConfigBase
    {
        public QueueProcessorConfigBase()
        { }

        public QueueProcessorConfigBase(OdbcDataSource dsn, string name)
            : base(dsn, name)
        { }

        public QueueProcessorConfigBase(OdbcDataSource dsn, string name, string instanceName)
            : base(dsn, name, instanceName)
        { }

        public QueueProcessorConfigBase(OdbcDataSource dsn, string name, string instanceName, bool LoadFromRepository)
            : base(dsn, name, instanceName, LoadFromRepository)
        { }
    }
}
