/*
 * Unpacks a bulk message whose payload is a collection of exported messages and runs each one, on
 * the server, through the processor registered for it. ServerMessageSpecificProcessing walks the
 * collection, logs each item and hands it to ProcessBulkSubMessage. That method builds a lookup
 * key from the item's type GUID and type, finds the handler in ParentHandlerList, creates a
 * processor flagged as part of a bulk message and calls its ProcessMessageServer. A sub-message
 * that fails is logged and written as XML to the rejected messages folder, and the loop goes on to
 * the next item.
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
    /// This message processor encapsulates bulk imports which are the 
    /// topmost hierarchical message processors
    /// Handles messages of type MSGBLKV2 for BulkMessageHandlerV2
    /// </summary>
    [MessageProcessorClass("MSGBLKV2", "A008110D-5C45-4753-A286-0C88DAD7526A", "Bulk Message Phase 2", "Bulk Message, Server Processing", true, false, MessagePriority.VeryLow)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.CollateCommunications)]
    public class BulkMessageHandlerV2 : MessageProcessorBase<GaldaRelExportMessageCollection>
    {
        public BulkMessageHandlerV2(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, Boolean isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Bulk Message Phase 2")
        {
        }

        protected override bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            bool bReturn = true;

            try
            {
                // The loop ends early only if an exception escapes ProcessBulkSubMessage, for
                // example while writing the reject file. The boolean it returns is not checked, so
                // a failed sub-message does not make this method return false.
                foreach (GaldaRelExportMessage msg in m_GalraNoObject)
                {
                    // Log the message data
                    if (Logger.LevelSettings.LogTrace)
                    {
                        Logger.Trace(Configuration.LogTargetName, msg.ToString());
                    }
                    Logger.Info(Configuration.LogTargetName, (msg as NGWebObject).Id);
                    ProcessBulkSubMessage(msg);
                }
            }
            catch (Exception ex)
            {
                HandleException(ex, "ServerMessageSpecificProcessing");
                bReturn = false;
            } // end try catch

            return bReturn;
        }

        private bool ProcessBulkSubMessage(iGaldaRelMessage msg)
        {
            bool bReturn = true;

            try
            {
                // The key is the trimmed, upper-cased type GUID passed through ReplaceGuidChars,
                // followed by the trimmed, upper-cased type; for example, a type of " msgblkv2 "
                // adds "MSGBLKV2" at the end.
                string key = msg.MessageTypeGUID.Trim().ToUpper();
                key = UtilityFunctions.ReplaceGuidChars(key);
                key += msg.Type.Trim().ToUpper();
                Logger.Trace(Configuration.LogTargetName, "Message Key : " + key);

                // try to create the object
                if (ParentHandlerList == null)
                {
                    throw new Exception("Parent Handler Object = null");
                }
                MessageHandler handler = ParentHandlerList[key];
                if (handler == null)
                {
                    throw new Exception("No registered message processor for type : " + msg.Type);
                }

                if (Configuration == null)
                {
                    throw new Exception("Null Configuration Object");
                }
                if (msg == null)
                {
                    throw new Exception("Null Message Object");
                }

                using (iMessageProcessor processor = handler.CreateObject(ref this.Configuration, ref msg, true))
                {
                    if (processor == null)
                    {
                        throw new Exception("Can not create message processing object for type : " + msg.Type);
                    }

                    bReturn = processor.ProcessMessageServer();
                    // A non-empty LastErrorMsg counts as a failure even when ProcessMessageServer
                    // returned true.
                    if (processor.LastErrorMsg != String.Empty)
                    {
                        throw new Exception(processor.LastErrorMsg);
                    }
                    if (bReturn == false)
                    {
                        throw new Exception(processor.LastErrorMsg);
                    }
                }
            }
            catch (Exception ex)
            {
                // The using block has already disposed the processor by the time this runs. The
                // file is named Bulk.<Type>.<Id after ReplaceGuidChars>.txt, so rejecting the same
                // message again overwrites its earlier file.
                HandleException(ex, "ServerMessageSpecificProcessing");
                // write the outputs
                File.WriteAllText(Path.Combine(UtilityFunctions.NormalizePath((Configuration as QueueProcessorConfigServer).RejectedMessagesFolder),
                    "Bulk." + msg.Type + "." + UtilityFunctions.ReplaceGuidChars(msg.Id) + ".txt"),
                    SerializationUtility.ToXml(msg));
            } // end try catch

            return bReturn;
        }
    } // end class
} // end namespace
