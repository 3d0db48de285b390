/*
 * Answers a payment provider sync request from the server side. It loads the provider collection
 * through the connection and serializes it to XML. It then stores that XML as a file attachment on
 * a new export message of type "PP_SYNC", addressed to the requesting message's practice GUID, and
 * saves that message. That type matches the one handled by PaymentProviderSync, whose client step
 * deserializes this XML back into a provider collection. Both attachment steps do nothing and
 * return true. A failure anywhere in building or saving the reply is reported and returns false.
 */
using System;

using GalraNo.PatientPortal.Proxy;
using GalraNo.Core.Logging;

using GalraNo.NextMD.Attributes;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.EPrescribeServices.Persister;
using GalraNo.NextMD.Guardian;
using GalraNo.NextMD.Messages;
using GalraNo.NextMD.Property;
using GalraNo.NextMD.Statements;
using GalraNo.NextMD.Contracts;

namespace GalraNo.NextMD.MessageHandlers
{
    [MessageProcessorClass("PPRV_SYNC", "A008110D-5C45-4753-A286-0C88DAD7526A", "Patient Portal Payment Provider Sync Request", "Requests a synchronization of the server payment provider list", true)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.PatientPortal)]
    public sealed class RequestPaymentProviderSync : MessageProcessorBase<NGWebObject>
    {
        public RequestPaymentProviderSync(ref iQueueProcessorConfig cfg, ref iNextMDMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "NextMD Payment Provider Sync Request")
        {
        }

        protected override bool ClientProcessFileAttachment()
        {
            return true;
            
        }


        protected override bool ServerProcessFileAttachment()
        {
            return true;
        }


        protected override bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            bool retCode = true;
            try
            {
                // The using block disposes the collection once the reply message has been saved.
                using (NGWebPayementProviderCollection coll = new NGWebPayementProviderCollection(cdb, false))
                {
                    NextMDExportMessage msg = new NextMDExportMessage();
                    // This type must match the "PP_SYNC" code on PaymentProviderSync for the reply
                    // to reach that handler.
                    msg.Type = "PP_SYNC";
                    // Copying the request's practice GUID addresses the reply to the same practice
                    // that asked.
                    msg.NXPracticeGUID = MessageHeader.NXPracticeGUID;
                    string coll_string = SerializationUtility.ToXml(coll);
                    msg.FileAttachment = new NextMDFileAttachment(msg, VirtualDirectories.OnlineStatements, UtilityFunctions.ConvertStringToByteArray(coll_string));
                    msg.Save(cdb, m_ServiceUserAccount);
                }
            
            }
            catch (Exception ex)
            {
                retCode = false;
                HandleException(ex, "ServerMessageSpecificProcessing");

            }

            return retCode;
        }


    }
}
