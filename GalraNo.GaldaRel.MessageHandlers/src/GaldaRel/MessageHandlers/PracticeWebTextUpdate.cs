/*
 * Registers the SYNC_WTXT message type in the Base product category, so practice customized text
 * reaches the client database.
 */
using System.Xml.Serialization;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Attributes;
using System.Web;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Interface;
using GalraNo;
using GalraNo.GaldaRel.Practice;

namespace GalraNo.GaldaRel.MessageHandlers
{
    /// <summary>
    /// Unlike PracticeWebTextHandler, this registration is in the Base category and uses the
    /// non-queued MessageProcessorBase with a GaldaRelPracticeWebText contract.
    /// </summary>
    [GalraNo.GaldaRel.Attributes.MessageProcessorClass("SYNC_WTXT", "A008110D-5C45-4753-A286-0C88DAD7526A", "Synchronize Practice Customized Text Information", "Synchronizes practicecustomized text information with the client database", true)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.Base)]
    public sealed class PracticeWebTextUpdate
        : MessageProcessorBase<GaldaRelPracticeWebText>
    {
        /// <summary>
        /// Handles SYNC_WTXT with the default processing of the base class for
        /// GaldaRelPracticeWebText. PracticeWebTextHandler handles the separate queued SYNC_WTXT2
        /// type.
        /// </summary>
        public PracticeWebTextUpdate(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Synchronize Practice Customized Text Information") { }
    }
}
