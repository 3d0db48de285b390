/*
 * Stores on the client the PIE_LINK configuration options that the server sends in reply to
 * PIE_SYNC. ClientProcessFileAttachment deserializes the attachment into cofigOptions, and
 * ClientMessageSpecificProcessing saves that collection to the client database, so the attachment
 * step has to run first on the same instance.
 */
using System;
using System.Linq;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Data;
namespace GalraNo.GaldaRel.MessageHandlers
{
    [MessageProcessorClass("PIE_LINK", "A008110D-5C45-4753-A286-0C88DAD7526A", "Patient Initiated Enrollment Link Handler", "Sending Patient Initiated Enrollment Link from Patient Portal to Client", true)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.GaldaRel)]
    public sealed partial class PIELinkSync : MessageProcessorBase<NGWebObject>
    {

        public PIELinkSync(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Patient Initiated Enrollment Link Sync") { }

        protected override bool ClientProcessFileAttachment()
        {
            string DecompressedPIEnrollmentString = MessageHeader.FileAttachment.DecompressedFileData();
            // The cast throws if the XML is not a ConfigurationOptionCollection.
            cofigOptions = (ConfigurationOptionCollection)SerializationUtility.FromXml(ref DecompressedPIEnrollmentString, typeof(ConfigurationOptionCollection));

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
                // Every option is flagged dirty before Save; if cofigOptions was never set, the
                // exception is caught below and false is returned.
                cofigOptions.SetAllDirtyStatus(true);
                cofigOptions.Save(cdb, m_ServiceUserAccount);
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
