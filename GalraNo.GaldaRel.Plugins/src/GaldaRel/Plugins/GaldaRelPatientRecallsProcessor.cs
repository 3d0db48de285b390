/*
 * Exports pending patient recalls each cycle by handing at most MaxRecordsPerCycle records to a
 * PatientRecallsManager built once in the constructor. On failure it logs the full exception
 * message chain, emails it when notifications are enabled, and passes the exception to the shared
 * exception handler. That message is returned as the cycle result, and an empty string means
 * success. Errors while sending the email are logged and swallowed, so they never replace the
 * original error.
 */
using System;
using GalraNo.Core.Logging;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Managers;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Templates;
using GalraNo.GaldaRel.Core.Log;

namespace GalraNo.GaldaRel.Plugins
{
    [QueueProcessorMinDBVersion]
    [GlobalizedCategory("CategoryGaldaRel", typeof (GaldaRelPatientRecallsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [LegacyGlobalizedName("LegacyNamePatientRecalls", typeof (GaldaRelPatientRecallsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedDescription("DescriptionPatientRecalls", typeof (GaldaRelPatientRecallsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [QueueProcessorConfigClass(typeof (GaldaRelPatientRecallsConfig))]
    [GlobalizedName("NamePatientRecalls", typeof (GaldaRelPatientRecallsConfig), "GalraNo.GaldaRel.Properties.Resources")]

    public class GaldaRelPatientRecallsProcessor : QueueProcessorBase<GaldaRelPatientRecallsConfig>
    {
        /// <summary>
        /// Stays null if the constructor failed; every later cycle then fails with a null
        /// reference, which is reported as an error processing recalls.
        /// </summary>
        private PatientRecallsManager m_RecallManager;

        /// <summary>
        /// Errors here are logged and not rethrown, so the processor is still created.
        /// </summary>
        public GaldaRelPatientRecallsProcessor(OdbcDataSource dsn, string instanceName) : base(dsn, new GaldaRelPatientRecallsConfig(dsn, instanceName))
        {
            try
            {
                GalraNo.Core.Logging.Logger.Info(m_LogWriter, "Begin Recall Constructor");
                // The same config object is passed for all three arguments.
                m_RecallManager = new PatientRecallsManager(Config, Config, Config);
                GalraNo.Core.Logging.Logger.Info(m_LogWriter, "Checking Recall config settings: " + Config.Enabled.ToString());
                GalraNo.Core.Logging.Logger.Info(m_LogWriter, "End Recall Constructor");
            }
            catch (Exception ex)
            {
                GalraNo.Core.Logging.Logger.Error(m_LogWriter, "Error in Recall Constructor: " + UtilityFunctions.RecursiveExceptionMessage(ex));
            }
        }

        protected override string HandleMessageProcessing()
        {
            string errMsg = string.Empty;

            try
            {
                FireEvent("Beginning Sync Practice Settings Export", enumQueueProcessorMessageType.Information);
                GalraNo.Core.Logging.Logger.Info(m_LogWriter, "Beginning Recall Export");
               
                // MaxRecordsPerCycle is narrowed to int before it is passed on.
                m_RecallManager.ProcessPendingRecalls((int) Config.MaxRecordsPerCycle);
                
                GalraNo.Core.Logging.Logger.Info(m_LogWriter, "Finishing Recall Export");
            }
            catch (Exception ex)
            {
                errMsg = UtilityFunctions.RecursiveExceptionMessage(ex);
                GalraNo.Core.Logging.Logger.Error(m_LogWriter, "Error processing Recalls: " + errMsg);
                // The notification goes out before the exception handler is called, and only when
                // email notification is enabled.
                SendErrorNotification(errMsg);
                // ShowGUI is a static setting, so turning it off here affects every later use of
                // the handler in the process.
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex, m_LogName);

            }
            finally
            {
                // Fires on both success and failure.
                FireEvent("Finishing Bulk State Export", enumQueueProcessorMessageType.Information);
            }

            return errMsg;
        }
        /// <summary>
        /// Builds a single EmailNotification with an empty GUID as its MessageID and today's UTC
        /// date in short, culture-dependent form, then sends it over a new client connection.
        /// Nothing is sent when EnableEmailNotification is false.
        /// </summary>
        private void SendErrorNotification(string errMsg)
        {
            try
            {
                if (Config.EnableEmailNotification)
                {
                    var notifications = new System.Collections.Generic.List<EmailNotification>();

                    var notification = new EmailNotification
                    {
                        MessageID = Guid.Empty.ToString(),
                        Subject = "Error processing Recalls on server: " + Environment.MachineName,
                        ErrorMessage = "Error processing Recalls: " + errMsg,
                        MessageDate = DateTime.UtcNow.ToShortDateString()
                    };

                    notifications.Add(notification);

                    using (var clientConnection = GetDBConnection())
                    {
                        SendEmailMessage(clientConnection, notifications);
                    }
                }
            }

            catch(Exception ex)
            {
                // Swallowed after logging, so a mail failure cannot mask the recall error being
                // reported.
                GalraNo.Core.Logging.Logger.Error(m_LogWriter, "Error Sending notification email from recall letter processor: " + UtilityFunctions.RecursiveExceptionMessage(ex));
            }
        }
    }
}
