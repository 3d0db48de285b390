/*
 * Answers an ALOG_SYNC request on the server by sending the server's audit log type list back as
 * an ALOG_TYPES message, which AuditLogTypes stores on the client. Neither side processes an
 * attachment for the request itself.
 */
using System;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Data;
namespace GalraNo.GaldaRel.MessageHandlers
{
    [MessageProcessorClass("ALOG_SYNC", "A008110D-5C45-4753-A286-0C88DAD7526A", "Patient Portal Audit Log Type Sync Request", "Requests a synchronization of the server audit log type list", true)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.GaldaRel)]
    public sealed class RequestAuditLogTypeSync : MessageProcessorBase<NGWebObject>
    {
        public RequestAuditLogTypeSync(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Audit Message Log Type Sync Request")
        {

        }

        protected override bool ClientProcessFileAttachment()
        {
            return (true); //no need to processes attactched file for this request 
        }
        protected override bool ServerProcessFileAttachment()
        {
            return (true); //no need to processes attactched file for this request 
        }
        protected override bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            bool success = true;
            try
            {
                // The collection is read through cdb and is disposed once the reply is saved or an
                // exception occurs.
                using (AuditMessageTypesCollection allAuditLogTypes = new AuditMessageTypesCollection(cdb))
                {
                    GaldaRelExportMessage msg = new GaldaRelExportMessage();
                    msg.Type = "ALOG_TYPES";
                    // The reply is addressed to the practice that sent the request, through its
                    // NXPracticeGUID.
                    msg.NXPracticeGUID = MessageHeader.NXPracticeGUID;

                    // Serialized to XML and attached as bytes, to be read back by AuditLogTypes
                    // with DecompressedFileData and FromXml.
                    string compressableMsgLogTypeString = SerializationUtility.ToXml(allAuditLogTypes);

                    msg.FileAttachment = new GaldaRelFileAttachment(msg, VirtualDirectories.GaldaRel
                        , UtilityFunctions.ConvertStringToByteArray(compressableMsgLogTypeString));
                    msg.Save(cdb, m_ServiceUserAccount);
                }
            }
            catch (Exception e)
            {
                // Failures are reported through HandleException and returned as false instead of
                // thrown.
                success = false;
                HandleException(e, "ServerMessageSpecificProcessing");
            }
            return success;
        }
    }
}
