using System;
using System.Collections.Generic;
using System.IO;

using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;
using GalraNo.GaldaRel.Configuration;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;

namespace GalraNo.GaldaRel.QueueProcessorService
{
    /// <summary>
    /// Raised with the processor's text when one of the queue processors announces a new version
    /// of the services.
    /// </summary>
    public delegate void OnUpgradeAvailableEventHandler(string message);

    /// <summary>
    /// The service's worker: builds one queue processor for every plug-in the configuration file
    /// selects (the plug-ins listed in QueueProcessor.Plugins.txt beside the executable, for every
    /// data source the file names) and starts, stops and polls them together.
    /// </summary>
    public class GaldaRelPollingService
    {
        private const string LOG_FILE_NAME = "QueueProcessingService";

        private GaldaRelClientSystemConfiguration m_Configuration;
        private List<iQueueProcessor> m_Processors = new List<iQueueProcessor>();

        public event OnUpgradeAvailableEventHandler OnUpgradeAvailableEvent;

        /// <summary>
        /// The file holds the configuration XML the client manager saves through the remoting host;
        /// a missing file configures nothing. The instance name is the machine's, as the client
        /// manager's configuration names it.
        /// </summary>
        public GaldaRelPollingService(string configFileName)
        {
            string configXml = File.Exists(configFileName) ? File.ReadAllText(configFileName) : string.Empty;
            OdbcDataSourceDictionary dataSources = new OdbcDataSourceDictionary();

            m_Configuration = new GaldaRelClientSystemConfiguration(ref dataSources, Environment.MachineName, configXml);
            if (!string.IsNullOrEmpty(m_Configuration.LastErrorMessage)) {
                Logger.Error(LOG_FILE_NAME, "Configuration : " + m_Configuration.LastErrorMessage);
            }

            foreach ( GaldaRelSystemConfigInfo info in m_Configuration ) {
                iQueueProcessorConfig config = info.Configuration;
                GaldaRelQueueProcessorPlugin plugin = FindPlugin(config);
                iQueueProcessor processor = null;

                if ( plugin != null ) {
                    processor = plugin.CreateObject(config.DSNEntry, config.InstanceName);
                }

                // A plug-in that can't be created is logged and left out; the others still run.
                if ( processor == null ) {
                    Logger.Error(LOG_FILE_NAME, string.Format("Unable to create queue processor {0} for {1} : {2}",
                        config.Name, config.DSNEntry.Dsn, plugin == null ? "plug-in not found" : plugin.LastErrorMessage));
                    continue;
                }

                processor.OnEvent += new OnQueueProcessorEvent(Processor_OnEvent);
                m_Processors.Add(processor);
                Logger.Info(LOG_FILE_NAME, string.Format("Loaded queue processor {0} for {1}", processor.Name, config.DSNEntry.Dsn));
            }
        }

        /// <summary>
        /// The plug-in whose configuration class built the given settings.
        /// </summary>
        private GaldaRelQueueProcessorPlugin FindPlugin(iQueueProcessorConfig config)
        {
            foreach ( GaldaRelQueueProcessorPlugin plugin in m_Configuration.Plugins.Values ) {
                if ( plugin.ToCreateConfigObjectString() == config.GetType().FullName ) {
                    return plugin;
                }
            }
            return null;
        }

        public void Start()
        {
            foreach ( iQueueProcessor processor in m_Processors ) {
                processor.Start();
            }
        }

        public void Stop()
        {
            foreach ( iQueueProcessor processor in m_Processors ) {
                processor.Stop();
            }
        }

        /// <summary>
        /// Polls every processor at once, whatever its schedule; a processor's failure is logged
        /// and the next one still polls.
        /// </summary>
        public void PollNow()
        {
            foreach ( iQueueProcessor processor in m_Processors ) {
                try {
                    string result = processor.PollNow(true);
                    Logger.Info(LOG_FILE_NAME, string.Format("Polled {0} : {1}", processor.Name, result));
                }
                catch (Exception ex) {
                    ExceptionHandler.ShowGUI = false;
                    ExceptionHandler.HandleException(ex, LOG_FILE_NAME);
                }
            }
        }

        private void Processor_OnEvent(iQueueProcessorMessage message)
        {
            QueueProcessorNotificationMessageBase notification = message as QueueProcessorNotificationMessageBase;
            if ( notification == null || OnUpgradeAvailableEvent == null ) {
                return;
            }

            if ( notification.MessageType == enumQueueProcessorMessageType.NewUpgrade ||
                 notification.MessageType == enumQueueProcessorMessageType.MsgUpdateAvailable ) {
                OnUpgradeAvailableEvent(notification.Message);
            }
        }
    }
}
