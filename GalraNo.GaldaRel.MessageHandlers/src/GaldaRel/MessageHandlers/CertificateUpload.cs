/*
 * Handles SYNC_CERT queued messages, syncing certificate data with the client database entirely
 * through the queued base class, with CertificateEntity as contract and CertificateData as data
 * layer.
 */
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Core;

namespace GalraNo.GaldaRel.MessageHandlers
{
    [MessageProcessorClass("SYNC_CERT", "A008110D-5C45-4753-A286-0C88DAD7526A", "Synchronize Certificate Information", "Synchronizes practice certificate information with client database", true)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.Base)]
    public class CertificateUpload : QueuedMessageProcessorBase<CertificateEntity, CertificateData>
    {
        /// <summary>
        /// Adds no processing of its own; the base class does all of it.
        /// </summary>
        public CertificateUpload(ref iQueueProcessorConfig cfg, ref QueuedMessage msg, bool isPartOfBulkMessage)
           : base(ref cfg, ref msg, isPartOfBulkMessage, "Synchronize Certificate Information") { }
    }
}
