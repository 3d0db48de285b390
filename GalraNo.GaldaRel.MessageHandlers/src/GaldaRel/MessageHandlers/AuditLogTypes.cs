/*
 * Receives the server's audit log type list on the client and stores it in the client database.
 * ClientProcessFileAttachment deserializes the attachment into msgLogTypes, and
 * ClientMessageSpecificProcessing then saves that collection, so the attachment step has to run
 * first on the same instance.
 */
using System;
using System.Linq;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Data;
namespace GalraNo.GaldaRel.MessageHandlers
{
    [MessageProcessorClass("ALOG_TYPES", "A008110D-5C45-4753-A286-0C88DAD7526A", "Audit Log Type Handler", "Sending Audit Log Types from Patient Portal to Client", true)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.GaldaRel)]
    public sealed partial class AuditLogTypes : MessageProcessorBase<NGWebObject>
    {

        public AuditLogTypes(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Audit Message Types") { }
        protected override bool ClientProcessFileAttachment()
        {
            string DecompressedLogTypeString = MessageHeader.FileAttachment.DecompressedFileData();
            // The attachment holds the XML built by RequestAuditLogTypeSync; the cast throws if
            // that XML does not describe an AuditMessageTypesCollection.
            msgLogTypes = (AuditMessageTypesCollection)SerializationUtility.FromXml(ref DecompressedLogTypeString, typeof(AuditMessageTypesCollection));
            return (true);
        }
        protected override bool ServerProcessFileAttachment()
        {
            return (true); //no need to processes attactched file for this request 
        }
        protected override bool ClientMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            bool success = true;
            try
            {
                // Every entry is flagged dirty before Save; if msgLogTypes was never set, the
                // resulting exception is caught below and the method returns false.
                msgLogTypes.SetAllDirtyStatus(true);
                msgLogTypes.Save(cdb, m_ServiceUserAccount);
            }
            catch (Exception e)
            {
                success = false;
                HandleException(e, "ClientMessageSpecificProcessin");
            }
            return success;
        }
    }
}
