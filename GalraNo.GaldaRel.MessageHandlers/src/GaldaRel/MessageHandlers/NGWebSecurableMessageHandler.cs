/*
 * Handles securable-change messages whose payload is an NGWebSecurable. It declares just a
 * constructor, so MessageProcessorBase does all the processing.
 */
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Messages;


namespace GalraNo.GaldaRel.MessageHandlers
{
    [MessageProcessorClass("NGSECURE", "A008110D-5C45-4753-A286-0C88DAD7526A", "Securable Change", "Synchronize Securable Records", true)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.GalraNoWasBackboneProduct)]
    public sealed class NGWebSecurableMessageHandler : MessageProcessorBase<NGWebSecurable>
    {
        /// <summary>
        /// Forwards configuration and message by reference to the base with the "Securable Change"
        /// description.
        /// </summary>
        public NGWebSecurableMessageHandler(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Securable Change")
        {
        }
    }
}
