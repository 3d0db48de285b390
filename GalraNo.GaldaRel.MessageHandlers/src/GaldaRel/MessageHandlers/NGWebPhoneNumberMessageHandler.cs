/*
 * Handles phone number change messages whose payload is an NGWebPhoneNumber. It defines only a
 * constructor, so every step is inherited from MessageProcessorBase.
 */
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Messages;


namespace GalraNo.GaldaRel.MessageHandlers
{
    [MessageProcessorClassCategory(MessageProcessorProductCategory.GalraNoWasBackboneProduct)]
    [MessageProcessorClass("NGPHONE", "A008110D-5C45-4753-A286-0C88DAD7526A", "Person Phone Number Change", "Synchronize Phone Number Records", true)]
    public sealed class NGWebPhoneNumberMessageHandler : MessageProcessorBase<NGWebPhoneNumber>
    {
        /// <summary>
        /// Forwards configuration and message by reference to the base with this handler's
        /// description.
        /// </summary>
        public NGWebPhoneNumberMessageHandler(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Person Phone Number Change")
        {
        }
    }
}
