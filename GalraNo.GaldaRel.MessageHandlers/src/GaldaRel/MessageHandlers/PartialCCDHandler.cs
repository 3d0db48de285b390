using System;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.PHR;
using System.Net.Mail;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.CommServiceObjs;
using System.Security.Cryptography.X509Certificates;
using GalraNo.GaldaRel.Exceptions;
using GalraNo.GaldaRel.ErxWebUser;
using GalraNo.GaldaRel.Core;
using GalraNo.Erx;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Attributes;

namespace GalraNo.GaldaRel.MessageHandlers
{
    /// <summary>
    /// Handles PART_CCD messages by forwarding them as PART_CCDV2 messages carrying the serialized
    /// document.
    /// </summary>
    [MessageProcessorClass("PART_CCD", "A008110D-5C45-4753-A286-0C88DAD7526A", "Partial CCD", "Partial CCD Generation Completed", true)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.MDMDIServer)]
    public partial class PartialCCDHandler : MessageProcessorBase<PHRDocument>
    {
        protected override bool ServerMessageSpecificProcessing(GalraNo.NextMD.Data.ClientDatabaseConnection cdb)
        {
            bool result = true;
            try
            {
                //Right here this becomes the successor to the partial CCD call so we can send out an updated message to the client that has more than one item
                GaldaRelImportMessage newClientMessage = new GaldaRelImportMessage(MessageHeader);
                newClientMessage.Type = "PART_CCDV2";
                if (m_GalraNoObject != null)
                {
                    // The forwarded document keeps PART_CCD as its source type and is marked
                    // deleted until the next handler's checks un-delete it.
                    m_GalraNoObject.SourceType = "PART_CCD";
                    m_GalraNoObject.IsDeleted = true;
                    newClientMessage.Message = SerializationUtility.ToXml(m_GalraNoObject);
                    //Add hash code to prevent identical (possible dups in a burst of heavy traffic)
                    newClientMessage.MessageParam3 = UtilityFunctions.GetGuidNumber(newClientMessage.NXPracticeGUID, numberOfInstances);
                }              
                // Marked dirty so Save writes it; a null document still produces a message, just
                // with no payload.
                newClientMessage.IsDirty = true;
                newClientMessage.Save(cdb,m_ServiceUserAccount);

                //Save the attached file here too
                if (MessageHeader.FileAttachment != null)
                {
                    MessageHeader.FileAttachment.IsDirty = true;
                    MessageHeader.FileAttachment.Save(cdb, m_ServiceUserAccount);
                }
            }
            catch (Exception ex)
            {
                result = false;
                base.HandleException(ex, "ServerMessageSpecificProcessing");
            }
            return result;
        }

        /// <summary>
        /// This function needs to be overridden to override base server processing.  Partial CCD should always kill input message.
        /// </summary>
        /// <returns></returns>
        public override bool ProcessMessageServer()
        {
            // Calls the base server processing with fixed flags; the comment above states that the
            // input message is always removed.
            return base.ProcessMessageServer(false, true);
        }
    }
}
