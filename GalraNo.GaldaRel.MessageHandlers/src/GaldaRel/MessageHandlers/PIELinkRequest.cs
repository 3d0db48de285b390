/*
 * Answers a PIE_SYNC request on the server by sending back the server's PIE_LINK configuration
 * options. No attachment is processed on either side. The server step builds and saves a new
 * PIE_LINK export message, which PIELinkSync handles on the client.
 */
using System;
using System.Linq;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Data;
namespace GalraNo.GaldaRel.MessageHandlers
{
    [MessageProcessorClassCategory(MessageProcessorProductCategory.GaldaRel)]
    [MessageProcessorClass("PIE_SYNC", "A008110D-5C45-4753-A286-0C88DAD7526A", "Patient Initiated Enrollment Link Sync Request", "Requests a synchronization of Patient Initiated Enrollment Link from server", true)]
    public sealed class PIELinkRequest : MessageProcessorBase<NGWebObject>
    {
        public PIELinkRequest(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Patient Initiated Enrollment Link Sync Request") { }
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
                // Loads the options selected by "PIE_LINK" and "DEFAULT" through cdb; the using
                // block disposes the collection after the reply is saved or when an exception
                // occurs.
                using (ConfigurationOptionCollection newPatienConfigOption = new ConfigurationOptionCollection(cdb, "PIE_LINK", "DEFAULT"))
                {
                    GaldaRelExportMessage msg = new GaldaRelExportMessage();
                    msg.Type = "PIE_LINK";
                    // The reply goes to the practice that sent the request, because its
                    // NXPracticeGUID is copied.
                    msg.NXPracticeGUID = MessageHeader.NXPracticeGUID;

                    // The collection is written as XML and attached as bytes; PIELinkSync reads it
                    // back with DecompressedFileData and FromXml.
                    string compressableMsgLogTypeString = SerializationUtility.ToXml(newPatienConfigOption);

                    msg.FileAttachment = new GaldaRelFileAttachment(msg, VirtualDirectories.GaldaRel
                        , UtilityFunctions.ConvertStringToByteArray(compressableMsgLogTypeString));
                    msg.Save(cdb, m_ServiceUserAccount);
                }
            }
            catch (Exception e)
            {
                // Failures are reported through HandleException and returned as false rather than
                // thrown.
                success = false;
                HandleException(e, "ServerMessageSpecificProcessing");
            }
            return success;
        }
    }
}
