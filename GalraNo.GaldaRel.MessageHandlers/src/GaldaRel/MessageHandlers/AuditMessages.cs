/*
 * Handles audit messages on the client by running the base class processing for AuditMessage
 * inside an exception guard.
 */
using System;
using System.Linq;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Attributes;

namespace GalraNo.GaldaRel.MessageHandlers
{
    [MessageProcessorClassCategory(MessageProcessorProductCategory.GaldaRel)]
    [MessageProcessorClass("AUDIT_MSGS", "A008110D-5C45-4753-A286-0C88DAD7526A", "Audit Message Handler", "Sending Audit Messages from Patient Portal to Client", true)]
    public sealed class AuditMessages
        : MessageProcessorBase<AuditMessage>
    {
        public AuditMessages(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Audit Messages")
        {
        }

        protected override bool ClientMessageSpecificProcessing(GalraNo.NextMD.Data.ClientDatabaseConnection cdb)
        {
            
            bool success = true;
            try
            {
                // An exception from the base processing is passed to HandleException and becomes a
                // false result, so the caller sees a failure instead of an exception; otherwise
                // the base result is returned unchanged.
                success = base.ClientMessageSpecificProcessing(cdb);
            }
            catch (Exception e)
            {
                success = false;
                HandleException(e, "Error -- ClientMessageSpecificProcessing -- Audit Messages");
            }
            return success;
        }
    }
}
