/*
 * Marks a patient recall as read in the client database when an RCL_RD queued message arrives; the
 * server side keeps the base class processing.
 */
using System;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using System.Security.Principal;
using GalraNo.GaldaRel.Faults;
using GalraNo.GaldaRel.Engines;
using GalraNo.Core.Logging;
using GalraNo.GaldaRel.Interface;
using GalraNo.Core.ExceptionHandling;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Attributes;

namespace GalraNo.GaldaRel.MessageHandlers
{
    [MessageProcessorClass("RCL_RD", "A008110D-5C45-4753-A286-0C88DAD7526A", "Recall Read Notification", "Notification to the server that a patient read a recall letter", true)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.GaldaRel)]
    public class PatientRecallReadMessageHandler : QueuedMessageProcessorBase<PatientRecallRead, PatientRecallData>
    {
        public PatientRecallReadMessageHandler(ref iQueueProcessorConfig cfg, ref QueuedMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Bulk Message NTier Server") { }

        protected override void ClientMessageSpecificProcessing()
        {
            try
            {
                m_DataLayerobject.MarkRead(m_ContractObject);
            }
            catch (Exception e)
            {
                // Exceptions go to ExceptionHandler.HandleException rather than to the base
                // HandleException, and they are not rethrown here.
                ExceptionHandler.HandleException(e);
            }
        }
    }
}
