/*
 * Runs one heartbeat pass per call of HandleMessageProcessing. It exports a system-level heartbeat
 * for each NextMD system when no PING_SYS record is counted. Over the same database connection it
 * then queues PPRV_SYNC, ALOG_SYNC and PIE_SYNC export messages at most once a day, creates a
 * stored procedure if it is absent, and makes sure the audit log table exists. Each step has its
 * own try/catch, so a failure in one is logged and the next step still runs. The three sync steps
 * share one pattern: a never-sent flag forces the first attempt, and after that a timestamp held
 * on the instance spaces attempts at least a day apart.
 */
using System;
using System.Reflection;

using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;

using GalraNo.NextMD;
using GalraNo.NextMD.Managers;
using GalraNo.NextMD.Managers.Security;
using GalraNo.NextMD.Practice;
using GalraNo.NextMD.Messages;
using GalraNo.NextMD.Exceptions;
using GalraNo.NextMD.Attributes;
using GalraNo.NextMD.Plugins;
using GalraNo.NextMD.Managers.Scheduling;
using GalraNo.NextMD.GadgetPlugins;
using GalraNo.NextMD.Managers.Messaging;
using GalraNo.NextMD.Managers.Scanning;
using GalraNo.NextMD.Managers.Patient;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.CommServiceObjs;
using GalraNo.NextMD.BusinessLogic;
using GalraNo.NextMD.WebControls.Common;
using GalraNo.NextMD.Core;
using GalraNo.NextMD.PhysicalAPI;
using GalraNo.NextMD.Managers.WaitTimes;
using GalraNo.NextMD.Managers.Criteria;
using GalraNo.NextMD.Core.CommServiceAPI;
using GalraNo.NextMD.Managers.Eviss;
using GalraNo.NextMD.Workflows;
using GalraNo.NextMD.Engines;

namespace GalraNo.NextMD.Plugins
{
	/// <summary>
	/// Both the settings class and the resource lookups for the localized category, name and
	/// description are bound to MiscHeartBeatProcessorConfig.
	/// </summary>
	[GlobalizedCategory("CategoryMisc", typeof(MiscHeartBeatProcessorConfig), "GalraNo.NextMD.Properties.Resources")]
	[GlobalizedName("NameHeartBeat", typeof(MiscHeartBeatProcessorConfig), "GalraNo.NextMD.Properties.Resources")]
	[GlobalizedDescription("DescriptionHeartBeat", typeof(MiscHeartBeatProcessorConfig), "GalraNo.NextMD.Properties.Resources")]
	[QueueProcessorConfigClass(typeof(MiscHeartBeatProcessorConfig))]
	[QueueProcessorMinDBVersion]
	public class MiscHeartBeatProcessor : QueueProcessorBase<MiscHeartBeatProcessorConfig>
	{
		/// <summary>
		/// Appended to the cleaned site GUID to form the message id reported with each sent ping.
		/// </summary>
		private const string BRILELIX_EXPORT_MESSAGE_TYPE = "PING";
        /// <summary>
        /// m_FireOnCount sets how often the practice check runs. m_Counter is static, so one count
        /// is shared by every instance in the process.
        /// </summary>
        const int m_FireOnCount = 100;
        static int m_Counter;

        /// <summary>
        /// Each sync keeps a flag and timestamp pair. The flag makes the first call after
        /// construction attempt the sync. The start dates also lie more than a day in the past, so
        /// the elapsed-time test alone would pass on that call too.
        /// </summary>
        bool m_PaymentProviderSyncNeverSent = true;
        DateTime m_LastPaymentProviderSync = new DateTime(1980, 1, 1);

        bool m_AuditLogTypeSyncNeverSent = true;
        DateTime m_LastAuditLogTypeSync = new DateTime(2013, 1, 1);

        bool m_PIELinkSyncNeverSent = true;
        DateTime m_LastPIELinkSync = new DateTime(2014, 1, 1);

		public MiscHeartBeatProcessor(OdbcDataSource dsn, string instanceName) : base(dsn, new MiscHeartBeatProcessorConfig(dsn, instanceName))
		{
            m_PaymentProviderSyncNeverSent = true;
		}

        /// <summary>
        /// Returns an empty string when no exception was caught. Otherwise it returns the recursive
        /// message of the last exception caught, because each catch overwrites sMessage. Steps run
        /// in a fixed order: ping, payment provider sync, stored procedure, audit log, PIE sync,
        /// then the periodic practice check. The Finishing event fires from finally even when the
        /// connection cannot be opened.
        /// </summary>
        protected override string HandleMessageProcessing()
        {
            // The id is the trimmed, upper-cased site GUID passed through ReplaceGuidChars,
            // followed by "PING".
            string message_id = BaseSiteGUIDTaskTracker.Trim().ToUpper();
            message_id = UtilityFunctions.ReplaceGuidChars(message_id);
            message_id += BRILELIX_EXPORT_MESSAGE_TYPE.Trim().ToUpper();

            string sMessage = string.Empty;

            try
            {
                FireEvent("Beginning Ping Process Export", enumQueueProcessorMessageType.QueueEvent);

                using (ClientDatabaseConnection cdb = GetDBConnection())
                {
                    // Heartbeats are exported only while the export message collection counts no
                    // PING_SYS records. While any such record is counted, the whole round is
                    // skipped rather than added to.
                    if (NextMDExportMessageCollection.CountRecords(cdb, "PING_SYS") == 0)
                    {
                        NextMDSystemCollection nexSyss = new NextMDSystemCollection(cdb);

                        // One heartbeat is sent per system. A failure for one system is logged and
                        // the loop moves on to the next.
                        foreach (NextMDSystem nexSys in nexSyss)
                        {
                            try
                            {
                                if (Logger.LevelSettings.LogTrace)
                                {
                                    Logger.Trace(this.m_LogWriter, nexSys.ToString());
                                }

                                var data = new CommServiceSystemLevelHeartBeat(new NextMDSiteInfo(BaseSiteGUIDNextMD, cdb.DatabaseAttributes.Version.ToString(), cdb.DataSourceName), nexSys);

                                try
                                {
                                    string[] allVers = System.Reflection.Assembly.GetExecutingAssembly().FullName.Split(',');
                                    string nmdVer = allVers[1].ToUpper().Replace("VERSION=", "");
                                    data.SiteInfo.ClientVersion = nmdVer;
                                }
                                catch (Exception) { data.SiteInfo.ClientVersion = "UNKNOWN"; }

                                data.Export(cdb, m_ServiceAccount);
                                FireTransCompleteEvent("Sent Ping Mesage", enumQueueProcessorMessageType.QueueInfo,
                                    0, true, message_id);
                            }
                            catch (Exception e)
                            {
                                sMessage = UtilityFunctions.RecursiveExceptionMessage(e);
                                ExceptionHandler.ShowGUI = false;
                                ExceptionHandler.HandleException(e, m_LogName);
                            }
                        }
                    }

                    // Loaded once and shared by the three sync steps below. Each of them tags its
                    // message with the first practice in this collection.
                    var brilelixPractices = new NextMDPracticesCollection(cdb);  // primary enabled/disabled flag must be checked on the server.  Checking it here causes a chicken and egg issue.                       

                    #region - handle payment provider sync - 
                    try
                    {
                        // Skipped until the NGWEB_PAYMENT_PROVIDERS table exists, so neither the
                        // flag nor the timestamp changes before then.
                        if (cdb.DoesTableExist("NGWEB_PAYMENT_PROVIDERS"))
                        {
                            // TimeSpan.Days counts whole days, so the sync is due only after at
                            // least 24 hours. With the last sync at 09:00, a call at 08:59 the
                            // next day gives Days = 0 and is skipped, while one at 09:01 gives
                            // Days = 1.
                            TimeSpan ts = DateTime.Now - m_LastPaymentProviderSync;

                            if (ts.Days > 0 || m_PaymentProviderSyncNeverSent)
                            {
                                // The timestamp is reset only when a new message is actually
                                // queued. If a PPRV_SYNC record is already counted, the timestamp
                                // stays old and the next call checks again. The never-sent flag is
                                // cleared either way.
                                if (NextMDExportMessageCollection.CountRecords(cdb, "PPRV_SYNC") == 0)
                                {
                                    m_LastPaymentProviderSync = DateTime.Now;
                                    // Complete is reached only if Save returns without throwing;
                                    // an exception leaves the block without it and falls to the
                                    // region's catch.
                                    using (TransactionalBlock transBlock = new TransactionalBlock(cdb))
                                    {
                                        var msg = new NextMDExportMessage();
                                        msg.Type = "PPRV_SYNC";
                                        msg.NXPracticeGUID = brilelixPractices[0].Id;
                                        msg.Save(cdb, m_ServiceAccount);
                                        transBlock.Complete();
                                    }
                                }

                                m_PaymentProviderSyncNeverSent = false;
                            }
                        }
                    }
                    catch (Exception e)
                    {
                        sMessage = UtilityFunctions.RecursiveExceptionMessage(e);
                        ExceptionHandler.ShowGUI = false;
                        ExceptionHandler.HandleException(e, m_LogName);
                    }
                    #endregion

                    #region - add event_resource_duration proc - 
                    try
                    {
                        // Creates ngweb_getevtresourceduration only when the existence check
                        // reports it missing, so later passes run no DDL. Through @pi_duration the
                        // procedure returns the largest event_resource_duration value for the
                        // practice, event and resource. It falls back to the events row's duration
                        // when that gives null.
                        if (!cdb.DoesFunctionExist("ngweb_getevtresourceduration"))
                        {
                            cdb.ExecuteNonQuery(@"CREATE PROCEDURE ngweb_getevtresourceduration
	                                @pi_event_id		uniqueidentifier, 
                                    @pi_resource_id		uniqueidentifier,
                                    @pi_practice_id     CHAR(4),	 
                                    @pi_duration        INT OUTPUT
                                AS
                                BEGIN
	                                Select @pi_duration = max(duration) from event_resource_duration
	                                 Where practice_id = @pi_practice_id and event_id = @pi_event_id and resource_id = @pi_resource_id
	
	                                if(@pi_duration is null)
	                                begin
		                                select @pi_duration = duration from events where event_id= @pi_event_id
	                                end
	
                                END
                                ");
                        }
                    }
                    catch (Exception e)
                    {
                         sMessage = UtilityFunctions.RecursiveExceptionMessage(e);
                        ExceptionHandler.ShowGUI = false;
                        ExceptionHandler.HandleException(e, m_LogName);
                    }
                    #endregion

                    #region - handle audit log sync - 
                    try
                    {
                        // first ensure the table is there.
                        Logger.Trace(LogTargetName, "Check if Audit Log table is present or not. If not create the table");
                        // InitializeTableInDB reports problems through the ref string instead of
                        // throwing. A non-empty result raises a QueueError event, but the sync
                        // check below still runs.
                        string error = string.Empty;
                        AuditMessage auditLogObj = new AuditMessage();
                        auditLogObj.InitializeTableInDB(cdb, ref error);
                        if (!string.IsNullOrEmpty(error))
                        {
                            FireEvent("Errors occured while initializing Audit Log table creation " + error, enumQueueProcessorMessageType.QueueError);
                        }
                        Logger.Trace(LogTargetName, "Audit Log table check complete");

                        TimeSpan ts = DateTime.Now - m_LastAuditLogTypeSync;

                        // Follows the same daily pattern as the payment provider sync, without a
                        // table check, because the table initialization above comes first.
                        if (ts.Days > 0 || m_AuditLogTypeSyncNeverSent)
                        {
                            if (NextMDExportMessageCollection.CountRecords(cdb, "ALOG_SYNC") == 0)
                            {
                                m_LastAuditLogTypeSync = DateTime.Now;
                                using (TransactionalBlock transBlock = new TransactionalBlock(cdb))
                                {
                                    var msg = new NextMDExportMessage();
                                    msg.Type = "ALOG_SYNC";
                                    msg.NXPracticeGUID = brilelixPractices[0].Id;
                                    msg.Save(cdb, m_ServiceAccount);
                                    transBlock.Complete();
                                }
                            }

                            m_AuditLogTypeSyncNeverSent = false;
                        }
                    }
                    catch (Exception e)
                    {
                        sMessage = UtilityFunctions.RecursiveExceptionMessage(e);
                        ExceptionHandler.ShowGUI = false;
                        ExceptionHandler.HandleException(e, m_LogName);
                    }
                    #endregion

                    #region - handle PIE sync - 
                    try
                    {
                        Logger.Trace(LogTargetName, "Checking if practice has patient initiated enrollment related columns... ");
                        // first check if the columns are there or not, if the column is there only then send the PIE_SYNC
                        if (cdb.DoesColumnExist("brilelix_practices", "appt_req_enabled"))
                        {
                            Logger.Trace(LogTargetName, "Patient Initiated enrollment related columns are present, requesting for link...");
                            TimeSpan ts = DateTime.Now - m_LastPIELinkSync;

                            if (ts.Days > 0 || m_PIELinkSyncNeverSent)
                            {
                                if (NextMDExportMessageCollection.CountRecords(cdb, "PIE_SYNC") == 0)
                                {
                                    m_LastPIELinkSync = DateTime.Now;
                                    using (TransactionalBlock transBlock = new TransactionalBlock(cdb))
                                    {
                                        var msg = new NextMDExportMessage();
                                        msg.Type = "PIE_SYNC";
                                        msg.NXPracticeGUID = brilelixPractices[0].Id;
                                        msg.Save(cdb, m_ServiceAccount);
                                        transBlock.Complete();
                                    }
                                }

                                m_PIELinkSyncNeverSent = false;
                            }
                        }
                    }
                    catch (Exception e)
                    {
                        sMessage = UtilityFunctions.RecursiveExceptionMessage(e);
                        ExceptionHandler.ShowGUI = false;
                        ExceptionHandler.HandleException(e, m_LogName);
                    }
                    #endregion

                    // Tested before the increment, so calls numbered 0, 100, 200 and so on run the
                    // practice check, including the very first call in the process.
                    if (m_Counter % m_FireOnCount == 0)
                    {
                        CheckNextMDPractices(cdb);
                    }

                    // Skipped when an exception escapes to the outer catch, e.g. from loading the
                    // system or practice collections, so such a call does not advance the count.
                    m_Counter++;
                }
            }
            catch (Exception e)
            {
                // Catches failures outside the per-step handlers, such as opening the connection.
                // Their message becomes the return value.
                sMessage = UtilityFunctions.RecursiveExceptionMessage(e);
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e, m_LogName);
            }
            finally
            {
                FireEvent("Finishing Ping Process Export", enumQueueProcessorMessageType.QueueEvent);
            }

            return sMessage;
        }

        /// <summary>
        /// checks for new Practices' that need to be added
        /// mostly used for adding practices when practice management is disabled
        /// </summary>
        /// <param name="cdb">DB context</param>
        private void CheckNextMDPractices(ClientDatabaseConnection cdb)
        {
            //If practice management is enabled, the updates will be done via the MainController
            //If practice management is disabled, then they will not happen...
            try
            {
                // With no system loaded, only an error event is fired and processing continues to
                // the enterprises.
                NextMDSystemCollection systems = new NextMDSystemCollection(cdb);
                if (systems.Count == 0)
                {
                    FireEvent(@"Error adding new NextMD Practice - No system detected.", enumQueueProcessorMessageType.QueueError);
                }
                
                var brilelixEnterprises = new NextMDEnterpriseCollection(cdb);
                foreach (NextMDEnterprise nmdEnt in brilelixEnterprises)
                {
                    var brilelixPractices = new NextMDPracticesCollection(cdb, nmdEnt);
                    // Uses one transaction per enterprise. A practice whose save throws is logged
                    // and skipped, and Complete is still called for the rest of that enterprise.
                    using (TransactionalBlock transBlock = new TransactionalBlock(cdb))
                    {
                        foreach (NextMDPractice nmdPractice in brilelixPractices)
                        {
                            try
                            {
                                // Only a blank NxSystemId is filled in, from the first system; an
                                // existing value is kept.
                                if (string.IsNullOrEmpty(nmdPractice.NxSystemId))
                                {
                                    nmdPractice.NxSystemId = systems[0].Id;
                                }
                                // Every practice is re-saved with its enterprise's EMRId and Id on
                                // each run, whether or not they changed, with IsDirty set before
                                // Save.
                                nmdPractice.IsDirty = true;
                                nmdPractice.EnterpriseId = nmdEnt.EMRId;
                                nmdPractice.NxEnterpriseId = nmdEnt.Id;

                                nmdPractice.Save(cdb, m_ServiceAccount);
                            }
                            catch (Exception eSince)
                            {
                                ExceptionHandler.ShowGUI = false;
                                ExceptionHandler.HandleException(eSince, this.LogTargetName);
                            }
                        }

                        transBlock.Complete();
                    }
                }
            }
            catch (Exception e)
            {
                // Reached for failures outside the per-practice handler, e.g. loading the systems
                // or enterprises. The remaining enterprises are then not processed.
                FireEvent(@"Error adding new NextMD Practice", enumQueueProcessorMessageType.QueueError);
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e, m_LogName);
            }
        }

	}
}
