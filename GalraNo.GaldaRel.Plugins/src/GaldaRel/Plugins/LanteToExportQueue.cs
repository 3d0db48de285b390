/*
 * Takes a batch of pending export messages from the client database and posts each one to a server
 * through a GaldaRelTransportLayer. Each message is routed to a message handler found by a key
 * built from its type GUID and type name. The handler creates a processor that prepares the
 * message, receives the server result and runs any chained follow-up. A failure on one message is
 * logged and the loop moves on to the next message. A failure to connect or to load the batch ends
 * the whole cycle, and the transport is always disconnected at the end.
 */
using System;

using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Transport;
using Threading = System.Threading;

namespace GalraNo.GaldaRel.Plugins
{
   [QueueProcessorMinDBVersion]
   [GlobalizedCategory("CategoryMailOrder", typeof(LanteToExportConfig), "GalraNo.GaldaRel.Properties.Resources")]
   [GlobalizedName("NameMailOrderExport", typeof(LanteToExportConfig), "GalraNo.GaldaRel.Properties.Resources")]
   [GlobalizedDescription("DescriptionMailOrderExport", typeof(LanteToExportConfig), "GalraNo.GaldaRel.Properties.Resources")]
   [LegacyGlobalizedName("LegacyNameMailOrderExport", typeof(LanteToExportConfig), "GalraNo.GaldaRel.Properties.Resources")]
   [QueueProcessorConfigClass(typeof(LanteToExportConfig))]
   public class LanteToExportQueue : QueueProcessorWithMessageHandlersBase<LanteToExportConfig>
   {
     /// <summary>
     /// Builds the config from the data source and instance name; both constructors give the base
     /// the same transaction-types file.
     /// </summary>
     public LanteToExportQueue(OdbcDataSource dsn, string instanceName)
        : base(dsn, new LanteToExportConfig(dsn, instanceName), new []{"LanteToTransactionTypes.xml"})
      {
      }

      public LanteToExportQueue(OdbcDataSource dsn, LanteToExportConfig cfg, string instanceName)
         : base(dsn, cfg, new[] { "LanteToTransactionTypes.xml" })      
      {
      }

      /// <summary>
      /// Returns an empty string on success, or the flattened exception text when the cycle fails
      /// outside the per-message handling, such as a failed connect.
      /// </summary>
      protected override string HandleMessageProcessing()
      {
         string msg = string.Empty;
         // Declared outside the try blocks so the outer finally can disconnect it whatever
         // happens.
         GaldaRelTransportLayer delphiCommsLayer = null;

         try
         {
           iGaldaRelMessageResult commsResult = null;
            long currentTime =0;
            long messageCount = 0;
            string msgType = string.Empty;
            try
            {
               using (var dbConn = GetDBConnection())
               {
                  // Loads at most MaxRecordsPerCycle records, limited to the base's MessageTypes.
                  var messages = new GaldaRelExportMessageCollection(dbConn, (int)Config.MaxRecordsPerCycle, MessageTypes);

                  //if there is anything to process...
                  if (messages.Count > 0)
                  {
                     // The transport is only created when there is work, so an empty queue never
                     // opens a server connection.
                     delphiCommsLayer = new GaldaRelTransportLayer(Config, String.Empty, Config.ServerDBProfile, LogTargetName);
                     if (!delphiCommsLayer.Connect())
                     {
                        FireEvent("Failed to connect with Server : " + delphiCommsLayer.LastErrorMessage, enumQueueProcessorMessageType.TRANS_ERROR);
                        // Throwing here skips every message in the batch; the outer catch reports
                        // the error and the finally still disconnects.
                        throw new Exception(delphiCommsLayer.LastErrorMessage);
                     }
                     
                     foreach (GaldaRelExportMessage message in messages)
                     {
                        MessageHandler eh = null;
                        iMessageProcessor proc = null;
                        
                        // Reset for each message so a failure before posting reports "Failed to
                        // Send Message" rather than the previous message's result.
                        commsResult = null;
                        currentTime = Environment.TickCount;
                        try
                        {
                           iGaldaRelMessage msgWrapper = message;
                           // The handler key is the trimmed, upper-cased GUID after
                           // ReplaceGuidChars, followed by the trimmed, upper-cased type; it must
                           // match the keys the base registered.
                           msgType = message.MessageTypeGUID.Trim().ToUpper();
                           msgType = UtilityFunctions.ReplaceGuidChars(msgType);
                           msgType += message.Type.Trim().ToUpper();
                           eh = base.Handlers[msgType];

                           if (eh == null)
                           {
                              throw new Exception("No registered message processor for type : " + message.Type);
                           }
                           proc = eh.CreateObject(ref Config, ref msgWrapper);
                           if (proc == null)
                           {
                              throw new Exception("Can not create message processing object for type : " + message.Type);
                           }

                           // Set before pre-processing so the processor sees 1 for a production
                           // database and 0 otherwise in the first parameter.
                           message.MessageParams[0] = Config.DSNEntry.IsProductionDatabase ? 1 : 0;
                           // When pre-processing fails, the processor is still post-processed as a
                           // failure with its own error, and the message is never posted.
                           if (!proc.PreProcessClientMessage(dbConn))
                           {
                              proc.PostProcessClientMessage(dbConn, false, proc.LastErrorMsg);
                              throw new Exception(proc.LastErrorMsg);
                           }
                           commsResult = delphiCommsLayer.PostMessage(message, eh.IgnoreFileAttachmentName);
                           // A non-empty LastErrorMessage marks a transport failure. It is cleared
                           // so the check for the next message starts clean, and post-processing
                           // runs only when the transport asks for it.
                           if (delphiCommsLayer.LastErrorMessage != string.Empty)
                           {
                              string transportError = delphiCommsLayer.LastErrorMessage;
                              FireEvent("Transport Protocol Error : " + transportError,
                                        enumQueueProcessorMessageType.TRANS_ERROR);
                              delphiCommsLayer.LastErrorMessage = string.Empty;
                              if (delphiCommsLayer.ForcePostProcessingOfMessage)
                              {
                                 proc.PostProcessClientMessage(dbConn, false, transportError);
                                 FireEvent("Finished Post Processing", enumQueueProcessorMessageType.DEBUG);
                              }
                           }
                           else
                           {
                              if (commsResult == null)
                              {
                                 FireEvent("NULL RESULT MESSAGE!", enumQueueProcessorMessageType.TRANS_ERROR);
                              }
                              if (!commsResult.WasSuccessful)
                              {
                                 FireEvent("ERROR RESULT " + commsResult.Message, enumQueueProcessorMessageType.TRANS_ERROR);
                              }

                              Logger.Trace(m_LogWriter, "Server Response : " + commsResult.Message);
                              // Post-processing gets the server's success flag and text, and the
                              // chained callback then gets the still-open transport.
                              proc.PostProcessClientMessage(dbConn, commsResult.WasSuccessful, commsResult.Message);
                              proc.ChainedMessageCallback(dbConn, delphiCommsLayer);
                              // Only RX270V2 messages raise a benefit-inquiry result event
                              // carrying the processor's InformationMessage.
                              if (msgWrapper.Type == "RX270V2")
                              {
                                 FireEvent(proc.InformationMessage, enumQueueProcessorMessageType.BENEFIT_INQUIRY_RESULT);
                              }
                              // An error left by post-processing or chaining is raised after those
                              // steps have run, which sends control to the inner catch.
                              if (proc.LastErrorMsg != string.Empty)
                              {
                                 throw new Exception(proc.LastErrorMsg);
                              }
                              FireEvent("Finished Post Processing", enumQueueProcessorMessageType.DEBUG);
                           }

                           // The pause sits inside the try, so it is skipped for a message that
                           // threw.
                           if (Config.InterMessageDelay > 0)
                           {
                              Threading.Thread.Sleep(Config.InterMessageDelay);
                           }
                        }
                        catch (Exception ee)
                        {
                           // Logs without a GUI and lets the loop continue with the next message.
                           ExceptionHandler.ShowGUI = false;
                           ExceptionHandler.HandleException(ee, m_LogName);
                        }//inner catch
                        finally
                        {
                          eh = null;
                          proc = null;
                        }
                        // Fires for every message, successful or not. Elapsed time is the
                        // TickCount difference, and success is false when no result came back.
                        FireTransCompleteEvent(
                           commsResult != null ? commsResult.Message : "Failed to Send Message",
                           enumQueueProcessorMessageType.TRANS_COMPLETE,
                           Environment.TickCount - currentTime,
                           commsResult != null ? commsResult.WasSuccessful : false,
                           msgType);
                        messageCount++;
                        // A zero MaxRecordsPerCycle turns off this stop; with 50, the loop breaks
                        // after the 50th message.
                        if ((Config.MaxRecordsPerCycle != 0) && (messageCount >= Config.MaxRecordsPerCycle))
                        {
                           break; // done
                        }
                     }
                  }
               }
            }
            catch (Exception ee)
            {
               // Reached for connection or load failures; the flattened message becomes the return
               // value.
               msg = UtilityFunctions.RecursiveExceptionMessage(ee);
               FireEvent(msg, enumQueueProcessorMessageType.TRANS_ERROR);
               ExceptionHandler.ShowGUI = false;
               ExceptionHandler.HandleException(ee, m_LogName);
            }
         }
         finally
         {
            if (delphiCommsLayer != null)
            {
               delphiCommsLayer.Disconnect();
            }
            delphiCommsLayer = null;
         }
         return msg;
      }
   }
}
