/*
 * Handles person-change messages whose payload is an NGWebPerson. It adds nothing but a
 * constructor, so all processing is inherited from MessageProcessorBase.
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
    [MessageProcessorClass("NGPERSON", "A008110D-5C45-4753-A286-0C88DAD7526A", "Person Change", "Synchronize Person Records", true)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.GalraNoWasBackboneProduct)]
    public sealed class NGWebPersonMessageHandler : MessageProcessorBase<NGWebPerson>
    {
        /// <summary>
        /// Forwards configuration and message by reference to the base with the "Person Change"
        /// description.
        /// </summary>
        public NGWebPersonMessageHandler(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Person Change")
        {
        }
    }
}
