using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Engines;
using GalraNo.GaldaRel.Messages;
using System;

namespace GalraNo.GaldaRel.MessageHandlers
{
    /// <summary>
    /// This message processor encapsulates BULKNT which are the topmost 
    /// hierarchical message processors
    /// Handles messages of type BULKNT for BulkNTierMessageHandler
    /// </summary>
    [MessageProcessorClass("BULKNT", "A008110D-5C45-4753-A286-0C88DAD7526A", "Bulk Message NTier Client", "Client to Server Bulk Message, NTier", true, true, MessagePriority.VeryLow)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.CollateCommunications)]
    public class BulkNTierMessageHandler : QueuedMessageProcessorBase<QueuedMessage,MessageQueueData>
    {
        public BulkNTierMessageHandler(ref iQueueProcessorConfig cfg, ref QueuedMessage msg, Boolean isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Bulk Message NTier Client")
        {
        } // constructor (ProcessorConfig, iMessage, Boolean)

        /// <summary>
        /// Returning true skips file attachment processing at this stage. The attachment travels
        /// with the re-queued header instead.
        /// </summary>
        protected override Boolean ServerProcessFileAttachment()
        {
            return true;
        } // end ServerProcessFileAttachment()

        /// <summary>
        /// The header is retyped to BULKNT2 and put on the inbound queue, so
        /// BulkNTierMessageHandlerServer unpacks it. The header object is reused rather than
        /// copied.
        /// </summary>
        protected override void ServerMessageSpecificProcessing()
        {
            MessageQueueEngine engine = new MessageQueueEngine(this.Configuration, this.Configuration, this.Configuration, MessagesQueues.InboundQueue);
            this.MessageHeader.Type = "BULKNT2";
            engine.EnQueue(this.MessageHeader);
        } // end ServerMessageSpecificProcessing()

        public override Boolean ProcessMessageServer()
        {
            return base.ProcessMessageServer(false, true);
        } // end ProcessMessageServer()
    } // end class
} // end namespace
