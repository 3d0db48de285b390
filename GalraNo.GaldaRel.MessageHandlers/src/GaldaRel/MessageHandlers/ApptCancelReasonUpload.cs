/*
 * Registers the SYNC_RSN handler for appointment cancel reasons. It defines no hooks of its own:
 * the queued ApptCancelReason contract is processed by QueuedMessageProcessorBase, with
 * ApptCancelReasonData as its data layer.
 */
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Clinical;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Core.Logging;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Managers;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Practice;
using NgLogging = GalraNo.Core.Logging;

namespace GalraNo.GaldaRel.MessageHandlers
{
    [MessageProcessorClass("SYNC_RSN", "A008110D-5C45-4753-A286-0C88DAD7526A",
     "Synchronize Appointments Cancel Reasons Information", "Synchronizes Appointments Cancel Reasons with the client database", true)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.CORE)]
    public class ApptCancelReasonUpload : QueuedMessageProcessorBase<ApptCancelReason, ApptCancelReasonData>
    {
        #region ctor

        /// <summary>
        /// ctor
        /// </summary>
        public ApptCancelReasonUpload(ref iQueueProcessorConfig cfg, ref QueuedMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "GaldaRel Appointment Cancel Reaons Upload")
        {
            // null
        }
        #endregion
    }
}
