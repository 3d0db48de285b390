/*
 * Maps SYNC_ROUT messages to a processor for MsgRoutingExport payloads; it has no overrides, so
 * all handling comes from MessageProcessorBase.
 */
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Practice;
using System;

namespace GalraNo.GaldaRel.MessageHandlers
{
    /// <summary>
    /// Update the Message Routing Lists for NCSA
    /// </summary>
    [MessageProcessorClass("SYNC_ROUT", "A008110D-5C45-4753-A286-0C88DAD7526A", "Synchronize Routing Rule", "Synchronizes routing rules when the practice saves them", true)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.CollateCommunications)]
    public sealed class RoutingListsCollectionUpdate : MessageProcessorBase<MsgRoutingExport>
    {
        /// <summary>
        /// Passes the display name "Sync Routing Lists" to the base and forwards
        /// isPartOfBulkMessage unchanged, so a bulk parent can run this processor as a sub-message.
        /// </summary>
        public RoutingListsCollectionUpdate(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, Boolean isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Sync Routing Lists")
        {

        } // constructor
    } // end class
} // end namespace
