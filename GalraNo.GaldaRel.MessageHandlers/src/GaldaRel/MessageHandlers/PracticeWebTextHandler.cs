/*
 * Handles queued SYNC_WTXT2 messages that save practice web text, with all processing in the base
 * class, using PracticeWebText as contract and PracticeWebTextData as data layer.
 */
using System.Xml.Serialization;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Attributes;
using System.Web;

namespace GalraNo.GaldaRel.MessageHandlers
{
    [MessageProcessorClass("SYNC_WTXT2", "A008110D-5C45-4753-A286-0C88DAD7526A", "Practice Web Text Message", "Practice save the web text", true, true)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.GaldaRel)]
    public sealed class PracticeWebTextHandler : QueuedMessageProcessorBase<PracticeWebText, PracticeWebTextData>
    {
        /// <summary>
        /// Only passes its arguments and display name to the base class.
        /// </summary>
        public PracticeWebTextHandler(ref iQueueProcessorConfig cfg, ref QueuedMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Practice Web Text") { }
    }
}
