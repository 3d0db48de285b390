/*
 * Handles SSO_PRACT queued messages that bring SSO enabled practice information into the client
 * database, with all work done by the base class using SSOEnabledPracticesEntity and
 * SSOEnabledPracticesData.
 */
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Data;

namespace GalraNo.GaldaRel.MessageHandlers
{
    [MessageProcessorClass("SSO_PRACT", "A008110D-5C45-4753-A286-0C88DAD7526A", "SSO Enabled Practices Information", "Synchronizes SSO Enabled Practices information with client database", true)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.Base)]
    public class SSOPracticesUpload : QueuedMessageProcessorBase<SSOEnabledPracticesEntity, SSOEnabledPracticesData>
    {
        /// <summary>
        /// Adds nothing beyond passing its arguments to the base class.
        /// </summary>
        public SSOPracticesUpload(ref iQueueProcessorConfig cfg, ref QueuedMessage msg, bool isPartOfBulkMessage)
           : base(ref cfg, ref msg, isPartOfBulkMessage, "Synchronize SSO Practices Information") { }
    }
}
