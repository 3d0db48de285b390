using GalraNo.GaldaRel.Messages;

namespace GalraNo.NextMD.Messages
{
    /// <summary>
    /// The message-handler queue-processor base under the name the NextMD plug-ins use: the framework's
    /// one implementation is GalraNo.GaldaRel.Messages.QueueProcessorWithMessageHandlersBase, which this passes through to.
    /// </summary>
    public abstract class QueueProcessorWithMessageHandlersBase<TConfigType> : GalraNo.GaldaRel.Messages.QueueProcessorWithMessageHandlersBase<TConfigType>
        where TConfigType : iQueueProcessorConfig
    {
        public QueueProcessorWithMessageHandlersBase(OdbcDataSource dsn, iQueueProcessorConfig config, string name,
            string[] messageManifestFiles, MessagePriority priority)
            : base(dsn, config, name, messageManifestFiles, priority)
        { }
    }
}
