using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using System;

namespace GalraNo.GaldaRel.MessageHandlers
{
    /// <summary>
    /// Update the Message Routing Lists for NCSA
    /// </summary>
    [MessageProcessorClass("ROUTNODE", "A008110D-5C45-4753-A286-0C88DAD7526A", "Synchronize Location Routing Rules", "Synchronizes routing rules when the practice saves them", true)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.CollateCommunications)]
    public sealed class RoutingListsTreeViewNodeUpdate : MessageProcessorBase<GaldaRelRoutingTreeNode>
    {
        /// <summary>
        /// This handler binds the ROUTNODE type to the routing tree node contract. It adds no logic
        /// of its own.
        /// </summary>
        public RoutingListsTreeViewNodeUpdate(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, Boolean isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Sync Routing Treeview Lists")
        {

        } // constructor
    } // end class
} // end namespace

namespace GalraNo.GaldaRel.MessageHandlers
{
    /// <summary>
    /// Update the Message Routing Lists for NCSA
    /// </summary>
    [MessageProcessorClass("ROUTNOD2", "A008110D-5C45-4753-A286-0C88DAD7526A", "Synchronize Location Routing Rules", "Synchronizes routing rules when the practice saves them", true)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.CollateCommunications)]
    public sealed class RoutingNodeUpdateNTier : QueuedMessageProcessorBase<GaldaRelRoutingNode,RoutingNodeData>
    {
        /// <summary>
        /// The queued variant for ROUTNOD2 takes a QueuedMessage instead of an iGaldaRelMessage.
        /// Its work is done by the base processor with RoutingNodeData.
        /// </summary>
        public RoutingNodeUpdateNTier(ref iQueueProcessorConfig cfg, ref QueuedMessage msg, Boolean isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Sync Routing Treeview Lists")
        {

        } // constructor
    } // end class
} // end namespace
