/*
 * Applies a payment provider list received as a file attachment. On the client side, the
 * attachment step decompresses the attachment and deserializes its XML into the providers field.
 * ClientMessageSpecificProcessing then marks all entries dirty and saves them through the service
 * account. That save depends on the attachment step having filled providers first; otherwise it
 * throws and the method returns false. The server-side attachment step does nothing and returns
 * true.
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
    [MessageProcessorClass("PP_SYNC", "A008110D-5C45-4753-A286-0C88DAD7526A", "Patient Portal Payment Provider Sync", "Synchronization of the server payment provider list", true)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.PatientPortal)]
    public sealed partial class PaymentProviderSync : MessageProcessorBase<NGWebObject>
    {
        public PaymentProviderSync(ref iQueueProcessorConfig cfg, ref iNextMDMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "NextMD Payment Provider Sync")
        {
        }

        protected override bool ClientProcessFileAttachment()
        {
            string decompress = MessageHeader.FileAttachment.DecompressedFileData();
            // The collection stored here is the one saved by ClientMessageSpecificProcessing.
            providers = (NGWebPayementProviderCollection)SerializationUtility.FromXml(ref decompress, typeof(NGWebPayementProviderCollection));
            return true;
       
        }

        protected override bool ServerProcessFileAttachment()
        {
            return true;
        }


        protected override bool ClientMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            bool success = true;
            try
            {
                // Every entry is marked dirty before Save, so the whole received list goes to Save
                // rather than only the changed entries.
                providers.SetAllDirtyStatus(true);
                providers.Save(cdb, m_ServiceUserAccount);
            }
            catch (Exception ex){

                // Any exception, including one from a providers field that was never filled, is
                // reported and turns the result into false.
                success = false;
                HandleException(ex, "ClientMessageSpecificProcessin");
            
            }
            return success;

        }
        
    }
}
