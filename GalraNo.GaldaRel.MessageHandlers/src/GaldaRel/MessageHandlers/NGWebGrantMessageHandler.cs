/*
 * Handles grant synchronization messages whose payload is an NGWebGrant. It adds only a
 * constructor, so all processing comes from MessageProcessorBase.
 */
using GalraNo.Core.Logging;
using GalraNo.GaldaRel;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Messages;


namespace GalraNo.GaldaRel.MessageHandlers
{
    [MessageProcessorClass("NGGRANT", "A008110D-5C45-4753-A286-0C88DAD7526A", "Synchronize User Account Grant Records", "Synchronize User Account Grant Records", true)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.GalraNoWasBackboneProduct)]
    public sealed class NGWebGrantMessageHandler : MessageProcessorBase<NGWebGrant>
    {
        /// <summary>
        /// Passes the queue configuration and message by reference to the base, along with this
        /// handler's description text.
        /// </summary>
        public NGWebGrantMessageHandler(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Guardian Permisssion Grant")
        {
        }
    }
}
