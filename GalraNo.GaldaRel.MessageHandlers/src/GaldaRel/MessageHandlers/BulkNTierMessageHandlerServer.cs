/*
 * Server half of the NTier bulk path: the payload is an array of queued messages, and each one is
 * sent to the processor registered for its type. Both ServerMessageSpecificProcessing overloads
 * end in the same loop, and the parameterless one forwards a null connection that the loop never
 * reads. For each message, ProcessBulkSubMessage builds a key from a fixed type GUID and the
 * message type, looks up the handler in ParentHandlerList, then creates and runs a processor
 * flagged as part of a bulk message. On any error it logs the error and writes the message as XML
 * to the rejected messages folder.
 */
using GalraNo.Core.Logging;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Engines;
using GalraNo.GaldaRel.Messages;
using System;
using System.IO;

namespace GalraNo.GaldaRel.MessageHandlers
{
    /// <summary>
    /// This message processor encapsulates BULKNT2 which are the topmost 
    /// hierarchical message processors
    /// Handles messages of type BULKNT2 for BulkNTierMessageHandlerServer
    /// </summary>
    [MessageProcessorClass("BULKNT2", "A008110D-5C45-4753-A286-0C88DAD7526A", "Bulk Message NTier Server", "Bulk Message, Server Processing, NTier", true, true, MessagePriority.VeryLow)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.CollateCommunications)]
    public class BulkNTierMessageHandlerServer : QueuedMessageProcessorBase<QueuedMessage[],MessageQueueData>
    {
        public BulkNTierMessageHandlerServer(ref iQueueProcessorConfig cfg, ref QueuedMessage msg, Boolean isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Bulk Message NTier Server")
        {
        } // constructor (ProcessorConfig, iMessage, Boolean)

        protected override void ServerMessageSpecificProcessing()
        {
            // Null is passed because the loop below never uses the connection.
            this.ServerMessageSpecificProcessing(null);
        }

        protected override bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            Boolean bReturn = true;
            try
            {
                // One failing message does not stop the rest, since ProcessBulkSubMessage catches
                // its own errors. Only an exception that escapes it, such as a failed write of the
                // reject file, ends the loop and makes this return false.
                foreach (QueuedMessage msg in this.m_ContractObject)
                {
                    // Log the message data
                    if (Logger.LevelSettings.LogTrace)
                    { Logger.Trace(Configuration.LogTargetName, msg.ToString()); }
                    Logger.Info(Configuration.LogTargetName, msg.Id);
                    this.ProcessBulkSubMessage(msg);
                }
            }
            catch (Exception ex)
            {
                this.HandleException(ex, "ServerMessageSpecificProcessing");
                bReturn = false;
            } // end try catch

            return bReturn;
        } // end ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)

        private Boolean ProcessBulkSubMessage(QueuedMessage msg)
        {
            Boolean bReturn = true;
            try
            {
                // Here the GUID part comes from this literal rather than from the message, so
                // every sub-message is looked up under the same GUID prefix and only the
                // upper-cased, trimmed type varies.
                string key = "A008110D-5C45-4753-A286-0C88DAD7526A".Trim().ToUpper();
                key = UtilityFunctions.ReplaceGuidChars(key);
                key += msg.Type.Trim().ToUpper();
                Logger.Trace(Configuration.LogTargetName, "Message Key : " + key);

                // try to create the object
                if (this.ParentHandlerList == null)
                { 
                    throw new System.Exception("Parent Handler Object = null");
                }
                MessageHandler handler = ParentHandlerList[key];
                if (handler == null)
                {
                    throw new System.Exception("No registered message processor for type : " + msg.Type);
                }

                if (this.Configuration == null)
                { 
                    throw new System.Exception("Null Configuration Object");
                }
                if (msg == null)
                { 
                    throw new System.Exception("Null Message Object");
                }

                using (iMessageProcessor processor = handler.CreateObject(ref this.Configuration, ref msg, true))
                {
                    if (processor == null)
                    { 
                        throw new System.Exception("Can not create message processing object for type : " + msg.Type);
                    }

                    // The code throws when ProcessMessageServer returns false or leaves a
                    // non-empty LastErrorMsg; the processor is disposed before the catch below
                    // runs.
                    bReturn = processor.ProcessMessageServer();
                    if (processor.LastErrorMsg != String.Empty)
                    { 
                        throw new Exception(processor.LastErrorMsg);
                    }
                    if (bReturn == false)
                    {
                        throw new Exception(processor.LastErrorMsg);
                    } // end if (bReturn == false)
                }
            }
            catch (Exception ex)
            {
                // The reject file goes to RejectedMessagesFolder as Bulk.<Type>.<Id after
                // ReplaceGuidChars>.txt. The configuration is read as a QueueProcessorConfigServer
                // to reach that folder.
                this.HandleException(ex, "ServerMessageSpecificProcessing");

                // write the outputs
                File.WriteAllText(Path.Combine(UtilityFunctions.NormalizePath((this.Configuration as QueueProcessorConfigServer).RejectedMessagesFolder), "Bulk." + msg.Type + "." + UtilityFunctions.ReplaceGuidChars(msg.Id) + ".txt"), 
                    SerializationUtility.ToXml(msg));
            } // end try catch
            return bReturn;
        } // end ProcessBulkSubMessage(QueuedMessage msg)
    } // end class
} // end namespace
