using GalraNo.Core.Logging;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Engines;
using GalraNo.GaldaRel.Messages;
using System;

namespace GalraNo.GaldaRel.MessageHandlers
{
    /// <summary>
    /// This message processor encapsulates bulk imports which are the 
    /// topmost hierarchical message processors
    /// Handles messages of type MESSAGEBLK for BulkMessageHandler
    /// </summary>
    [MessageProcessorClass("MESSAGEBLK", "A008110D-5C45-4753-A286-0C88DAD7526A", "Bulk Message", "Bulk Message", true, false, MessagePriority.VeryLow)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.CollateCommunications)] 
    public class BulkMessageHandler : MessageProcessorBase<GaldaRelExportMessageCollection>
    {
        /// <summary>
        /// First bulk stage. The incoming MESSAGEBLK is not unpacked here. It is saved again as a
        /// MSGBLKV2 import so that BulkMessageHandlerV2 processes its parts later.
        /// </summary>
        public BulkMessageHandler(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, Boolean isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Bulk Message")
        {
        } // constructor (ProcessorConfig, iMessage, Boolean)

        protected override bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            bool bReturn = true;
            try
            {
                GaldaRelImportMessage msg = new GaldaRelImportMessage(MessageHeader);
                // The retyped message is picked up by the MSGBLKV2 handler. Any other type would
                // send it to a different processor.
                msg.Type = "MSGBLKV2"; //Should always be version 2
                // IsDirty must be set, or Save may skip writing the copy.
                msg.IsDirty = true;
                msg.Save(cdb, m_ServiceUserAccount);
                if (MessageHeader.FileAttachment != null)
                {
                    MessageHeader.FileAttachment.IsDirty = true;
                    // The attachment is saved separately with its own dirty flag, so the re-queued
                    // message keeps its payload.
                    MessageHeader.FileAttachment.Save(cdb, m_ServiceUserAccount);
                }
            }
            catch (Exception ex)
            {
                bReturn = false;
                base.HandleException(ex, "ServerMessageSpecificProcessing");
            } // end try catch
            return bReturn;
        } // end ServerMessageSpecificProcessing()

        /// <summary>
        /// The base call is made with the fixed arguments false and true for this handler.
        /// </summary>
        public override Boolean ProcessMessageServer()
        {
            return base.ProcessMessageServer(false, true);
        } // end ProcessMessageServer()
    } // end class
} // end namespace
