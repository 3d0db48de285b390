/*
 * Stores clinical decision support guideline requests as they pass through the queue. Both the
 * client and the server hook hand the GuidelineRequest contract to
 * GuidelineManager.SaveGuidelineRequest, so whichever side processes the message saves it. A
 * failure goes to HandleException with the same text on either side. Because the hooks return
 * nothing, the outcome is left to that call.
 */
using System;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Core.Logging;
using GalraNo.GaldaRel.Managers;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Practice;

namespace GalraNo.GaldaRel.MessageHandlers
{
    /// <summary>
    /// Saves clinical decision support guideline requests.
    /// </summary>
    [MessageProcessorClass("CDSC_GDL", "A008110D-5C45-4753-A286-0C88DAD7526A",
                         "Clinical Guideline Support", "Handles processing of CDSC guidlenines", true)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.GALDAREL)]
    public class ClinicalDecisionMessageHandler : QueuedMessageProcessorBase<GuidelineRequest, GuidelineManager>
    {
        #region ctor

        /// <summary>
        /// ctor
        /// </summary>
        public ClinicalDecisionMessageHandler(ref iQueueProcessorConfig cfg, ref QueuedMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "CDSC Guideline")
        {
        }
        #endregion

        #region base overrides
        /// <summary>
        /// The client and server hooks are identical, so any change to how requests are saved has
        /// to be made in both.
        /// </summary>
        protected override void ClientMessageSpecificProcessing()
        {
            try
            {
                m_DataLayerobject.SaveGuidelineRequest(m_ContractObject);
            }
            catch (Exception ex)
            {
                HandleException(ex, "Failed to Save CDSC request");
            }
        }

        protected override void ServerMessageSpecificProcessing()
        {
            try
            {
                m_DataLayerobject.SaveGuidelineRequest(m_ContractObject);
            }
            catch (Exception ex)
            {
                HandleException(ex, "Failed to Save CDSC request");
            }
        }
        #endregion
    }
}
