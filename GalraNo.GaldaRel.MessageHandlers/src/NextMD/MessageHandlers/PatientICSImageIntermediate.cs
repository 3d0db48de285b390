/*
 * Forwards intermediate ICS image messages back onto the queue for a further stage.
 * ServerProcessFileAttachment deserializes the ICSImage contract from the header XML into
 * m_ContractObject. ServerMessageSpecificProcessing then builds a MessageQueueEngine from the
 * processor configuration, retypes the header as ICS_IMAGE2 and enqueues the same header with its
 * attachments. Errors in either step are passed to HandleException.
 */
using System;
using System.Linq;
using GalraNo.NextMD;
using GalraNo.NextMD.Attributes;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Core;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Engines;
using GalraNo.NextMD.Messages;
using GalraNo.NextMD.Practice;
using GalraNo.NextMD.Guardian;

using GalraNo.Core.Logging;

using GalraNo.PatientPortal.Proxy;
using GalraNo.PatientPortal.Contract;

namespace GalraNo.NextMD.MessageHandlers
{
    /// <summary>
    /// This class knows how to process the message to add sent ICS images (RTF Files) .
    /// </summary>
    [MessageProcessorClassCategoryAttribute(MessageProcessorProductCategory.NextMD)]
    [MessageProcessorClassAttribute("ICS_IMGINT", "A008110D-5C45-4753-A286-0C88DAD7526A", "ICS Images Intermediate", "Patient ICS Images Intermediate", true)]
    public class PatientICSImageIntermediate : QueuedMessageProcessorBase<ICSImage, ICSImageData>
    {
        public PatientICSImageIntermediate(ref iQueueProcessorConfig cfg, ref QueuedMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "ICS Images Intermediate")
        {
        }
        /// <summary>
        /// Returns false, after reporting through HandleException, when the header XML cannot be
        /// deserialized.
        /// </summary>
        protected override bool ServerProcessFileAttachment()
        {
            bool rc = true;

            try
            {
                // Convert the XML string message header to form the message object.
                string xml = MessageHeader.Message;
                m_ContractObject = (ICSImage)SerializationUtility.FromXml(ref xml, typeof(ICSImage));
            }
            catch (Exception ex)
            {
                HandleException(ex, "ServerProcessFileAttachment");
                rc = false;
            }
            return rc;
        }

        protected override void ServerMessageSpecificProcessing()
        {
           
            try
            {
                // Progress is logged at Error level, along with the message type and attachment
                // count before and after requeueing.
                Logger.Error(Configuration.LogTargetName,"Processing on the server");
                Logger.Error(Configuration.LogTargetName, string.Format("Received MessageType: {0}, Received Message Attachments:{1}",MessageHeader.Type,MessageHeader.Attachments.Count().ToString()));
                Logger.Error(Configuration.LogTargetName, string.Format(("Database Connection{0}"), ((object)Configuration.DSNEntry).ToString()));
                // Configuration is cast to the three interfaces the engine needs; a configuration
                // lacking any of them throws InvalidCastException, which the catch below logs.
                MessageQueueEngine engine = new MessageQueueEngine((GaldaRel.Contracts.ISession)Configuration,(GaldaRel.Contracts.IConfigurationProvider)Configuration, (GaldaRel.Contracts.ISessionProvider)Configuration, GaldaRel.Contracts.MessagesQueues.MessageQueueClient);
                // Retyping before EnQueue makes the queued message carry ICS_IMAGE2 rather than
                // ICS_IMGINT, so it is not routed back to this processor.
                MessageHeader.Type = "ICS_IMAGE2";
                engine.EnQueue(MessageHeader);
                Logger.Error(Configuration.LogTargetName, "Finished Processing on the server");
                Logger.Error(Configuration.LogTargetName, string.Format("Saved MessageType: {0}, Saved Message Attachments:{1}", MessageHeader.Type, MessageHeader.Attachments.Count().ToString()));
            }
            catch (Exception ex)
            {                
                // The full exception text is logged before being handed to HandleException.
                Logger.Error(Configuration.LogTargetName, ex.ToString());
                HandleException(ex, "ServerMessageSpecificProcessing");
            }
        }

        public override bool ProcessMessageServer()
        {
            return base.ProcessMessageServer(false, true);


        }

    }
}
