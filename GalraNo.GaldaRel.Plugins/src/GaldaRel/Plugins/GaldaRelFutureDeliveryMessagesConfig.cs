/*
 * Sends scheduled communications that have a delivery date and have not been sent yet. The outer
 * class holds the processor's settings and defaults: enabled, hourly interval and polling period
 * 20. The nested processor builds its own config from the DSN and instance name and does the work
 * in HandleMessageProcessing. That method opens one database connection and walks every practice.
 * For each practice it holds a static lock while it prepares the document manager and the session
 * globals, then sends each qualifying communication; a failure on one communication is handled and
 * the loop carries on.
 */
using System;
using GalraNo.Core.Logging;
using GalraNo.Core.ExceptionHandling;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Attributes;

namespace GalraNo.GaldaRel.Plugins
{
    /// <summary>
    /// Defines the Next Message Sync Processor
    /// </summary>
    [Serializable]
    [GlobalizedDescriptionAttribute("DescriptionSyncFutureDeliveryMessages", typeof(GaldaRelFutureDeliveryMessagesConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [QueueProcessorMinDBVersionAttribute("5.8")]
    [GlobalizedCategoryAttribute("CategoryGaldaRel", typeof(GaldaRelFutureDeliveryMessagesConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedNameAttribute("NameSyncFutureDeliveryMessages", typeof(GaldaRelFutureDeliveryMessagesConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [LegacyGlobalizedNameAttribute("NameSyncMessageDeliveryDate", typeof(GaldaRelFutureDeliveryMessagesConfig), "GalraNo.GaldaRel.Properties.Resources")]
    public class GaldaRelFutureDeliveryMessagesConfig : QueueProcessorConfigClient
    {
        /// <summary>
        /// default constructor
        /// </summary>
        public GaldaRelFutureDeliveryMessagesConfig()
        {
        }

        /// <summary>
        /// overloaded constructor sets all defaults
        /// </summary>
        /// <param name="dsn">The DSN</param>
        public GaldaRelFutureDeliveryMessagesConfig(OdbcDataSource dsn, string instanceName)
            : base(dsn, global::GalraNo.GaldaRel.Properties.Resources.NameSyncFutureDeliveryMessages, instanceName)
        {
                // These are the same three values SetDefaultValues applies, set directly on an
                // instance built through this constructor.
                Enabled = true;
                Interval = PollingInterval.Hourly;
                PollingPeriod=20;
        }

        protected override void SetDefaultValues()
        {
            // Base defaults are applied first, so the three assignments below replace any base
            // value for Interval, Enabled and PollingPeriod.
            base.SetDefaultValues();
            Interval = PollingInterval.Hourly;
            Enabled = true;
            PollingPeriod = 20;
        }

        [QueueProcessorConfigClassAttribute(typeof(GaldaRelFutureDeliveryMessagesConfig))]
        [GlobalizedDescriptionAttribute("DescriptionSyncFutureDeliveryMessages", typeof(GaldaRelFutureDeliveryMessagesConfig), "GalraNo.GaldaRel.Properties.Resources")]
        [LegacyGlobalizedNameAttribute("NameSyncMessageDeliveryDate", typeof(GaldaRelFutureDeliveryMessagesConfig), "GalraNo.GaldaRel.Properties.Resources")]
        [QueueProcessorMinDBVersionAttribute("5.8")]
        [GlobalizedCategoryAttribute("CategoryGaldaRel", typeof(GaldaRelFutureDeliveryMessagesConfig), "GalraNo.GaldaRel.Properties.Resources")]
        [GlobalizedNameAttribute("NameSyncFutureDeliveryMessages", typeof(GaldaRelFutureDeliveryMessagesConfig), "GalraNo.GaldaRel.Properties.Resources")]
        public class GaldaRelFutureDeliveryMessagesProcessor : QueueProcessorBase<GaldaRelFutureDeliveryMessagesConfig>
        {
            private const string ConfigLastProcessedMsgModifyTime = "Last Processed Fututure Deliver Message Modify Time";
            
            public GaldaRelFutureDeliveryMessagesProcessor(OdbcDataSource dsn, string instanceName)
                : base(dsn, new GaldaRelFutureDeliveryMessagesConfig(dsn, instanceName))
            {
            }
            private static readonly Object m_LockObj = new Object();
            /// <summary>
            /// Returns an empty string when nothing failed. Otherwise it returns the message of the
            /// last exception caught, for a single communication or for the whole run, because each
            /// catch overwrites msgResult.
            /// </summary>
            protected override string HandleMessageProcessing()
            {
                GaldaRelExportMessageCollection msgCollection = new GaldaRelExportMessageCollection();
                string msgResult = String.Empty;
                try
                {
                    // One connection serves every practice and communication in the run and is
                    // disposed when the loop ends or when an exception escapes to the outer catch.
                    using (ClientDatabaseConnection cdb = GetDBConnection())
                    {
                        FireEvent("Beginning Future Delivery Messages Export", enumQueueProcessorMessageType.Event);
                        GalraNo.GaldaRel.Practice.GaldaRelPracticesCollection practicesCollection = new GalraNo.GaldaRel.Practice.GaldaRelPracticesCollection(cdb);
                        foreach (GalraNo.GaldaRel.Practice.GaldaRelPractice practice in practicesCollection)
                        {
                            // m_LockObj is static, so across every instance of this processor in
                            // the process only one practice at a time goes through the static
                            // document manager setup, the session globals singleton and the sends
                            // that depend on them.
                            lock (m_LockObj)
                            {
                                Documents.DocmentManager.Initialize(
                                    cdb,
                                    new NGWebObject(
                                        Config.CurrentUserId,
                                        "ZENDAVO user"),
                                    practice,
                                    Config);

                                // Only items returned as scheduled for export for this practice
                                // are looked at; the SentWhen and DeliveryDate checks below narrow
                                // them further.
                                GalraNo.GaldaRel.Communications.GaldaRelCommunicationsCollection comms = 
                                    GalraNo.GaldaRel.Communications.GaldaRelCommunicationsCollection.GetScheduledItemsForExport(cdb, practice.Id);
                                
                                // Session globals are set only when there is something to send;
                                // with no items the loop below does not run, so skipping the setup
                                // changes nothing.
                                if (comms.Count > 0)
                                {
                                    GalraNo.GaldaRel.GaldaRelSessionGlobals g = GalraNo.GaldaRel.GaldaRelSessionGlobals.Instance;
                                    g.CurrentPractice = practice;

                                    GaldaRel.Practice.GaldaRelEnterpriseCollection e = new GaldaRel.Practice.GaldaRelEnterpriseCollection(cdb, practice);

                                    // When the practice has no enterprise, CurrentEnterprise keeps
                                    // whatever it held before, for example the previous practice's
                                    // enterprise.
                                    if (e.Count > 0)
                                    {
                                        g.CurrentEnterprise = e[0];
                                    }

                                    // The session user gets the configured CurrentUserId, the same
                                    // id passed to the document manager above.
                                    g.CurrentUser = new Practice.EmrUser
                                    {
                                        Id = Config.CurrentUserId,
                                        Name = "ZENDAVO user"
                                    };                                        
                                }
                                foreach (GalraNo.GaldaRel.Communications.GaldaRelCommunication comm in comms)
                                {
                                    // A communication is sent only when SentWhen is empty and
                                    // DeliveryDate has a value; any other item is skipped without
                                    // an event or trace.
                                    if (!comm.SentWhen.HasValue)
                                    {
                                        if(comm.DeliveryDate.HasValue)
                                        {                                            
                                            FireEvent(String.Format("Processing Future Delivery Message {0}", comm.Id), enumQueueProcessorMessageType.Trace);

                                            if (Logger.LevelSettings.LogTrace)
                                            {
                                                Logger.Trace(m_LogWriter, comm.Id);
                                            }

                                            try
                                            {
                                                // Attachments are loaded from the database onto the
                                                // communication just before SendAndChart, so the
                                                // send works on the current attachment set.
                                                comm.Attachments = new GalraNo.GaldaRel.Communications.GaldaRelCommAttachmentsCollection(cdb, comm);
                                                comm.SendAndChart(cdb, m_ServiceAccount, GaldaRel.Practice.AddToChartType.Both, null, null, false);
                                            
                                                if (Logger.LevelSettings.LogTrace)
                                                {
                                                    Logger.Trace(m_LogWriter, string.Format("Finished processing scheduled comm. message {0}", comm.Id));
                                                }
                                            }
                                            catch (Exception exInside)
                                            {
                                                // log the error and continue
                                                msgResult = UtilityFunctions.RecursiveExceptionMessage(exInside);
                                                // ShowGUI is set to false before every
                                                // HandleException call in this method; msgResult now
                                                // holds this message in place of any earlier one,
                                                // and the loop goes on with the next communication.
                                                ExceptionHandler.ShowGUI = false;
                                                ExceptionHandler.HandleException(exInside, m_LogName);
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
                catch (Exception ex)
                {
                    // Reached when opening the connection, loading practices or communications, or
                    // the per-practice setup fails; the rest of the run is abandoned.
                    msgResult = UtilityFunctions.RecursiveExceptionMessage(ex);
                    ExceptionHandler.ShowGUI = false;
                    ExceptionHandler.HandleException(ex, m_LogName);
                }
                finally
                {
                    // Runs on success and failure alike, so every Beginning event is paired with a
                    // Finishing event.
                    FireEvent("Finishing Future Delivery Messages Export", enumQueueProcessorMessageType.Event);
                }
                return msgResult;
            }
        }
    }
}
