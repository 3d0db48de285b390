/*
 * Runs the PHR request queue. Each polling cycle reads up to MaxRecordsPerCycle queued import
 * messages of type PHR_REQ and sets up the Rosetta agents with options from the global options. It
 * then passes each message to the handler registered for its type and disposes the agents. A
 * static flag guarded by a static lock lets only one cycle run at a time across all instances of
 * this class; a cycle that finds the flag set returns "PROCESSING" at once. Failed messages are
 * written as XML to a rejected folder, and each message ends with a completion event carrying its
 * elapsed time and outcome.
 */
using System;
using System.IO;

using System.ServiceModel;
using System.ServiceModel.Channels;
using System.Diagnostics;

using System.Threading;
using System.Threading.Tasks;

using GalraNo.GaldaRel.Core;
using GalraNo.Core.Logging;
using GalraNo.Core.Generics;
using GalraNo.Core.ExceptionHandling;

using GalraNo.GaldaRel.Models;
using GalraNo.GaldaRel.Managers;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Interfaces;
using GalraNo.GaldaRel.Application;

using GalraNo.Data;
using GalraNo.Serialization;
using GalraNo.GaldaRel.FootHold;

namespace GalraNo.GaldaRel.Plugins
{
    [QueueProcessorConfigClass(typeof(GaldaRelPhrRequestConfig))]
    [GlobalizedDescription("DescriptionPHRRequest", typeof(GalraNo.GaldaRel.Plugins.GaldaRelPhrRequestConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedName("NamePHRRequest", typeof(GalraNo.GaldaRel.Plugins.GaldaRelPhrRequestConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedCategory("CategoryGaldaRel", typeof(GalraNo.GaldaRel.Plugins.GaldaRelPhrRequestConfig), "GalraNo.GaldaRel.Properties.Resources")]

    public class GaldaRelPhrRequestProcessor : QueueProcessorWithMessageHandlersBase<GaldaRelPhrRequestConfig>
    {
        private string m_DBName;

		/// <summary>
		/// The constructor checks that the database has the PHR tables and runs the setup script
		/// when the GaldaRel external ID is missing. A failure is logged rather than thrown, so the
		/// processor is still created.
		/// </summary>
		public GaldaRelPhrRequestProcessor(OdbcDataSource dsn, string instanceName) : base(dsn, new GaldaRelPhrRequestConfig(dsn, instanceName), new string[] { "EMRDataUploadTransTypes.xml", "GaldaRelTransactionTypes.xml" })
		{
            PHRDatabaseSetting setting = new PHRDatabaseSetting(this.Config, this.Config, this.Config);
            Logger.Trace(m_LogWriter, "Initializing Rosetta Proxy");

            using (ClientDatabaseConnection dbConnection = this.GetDBConnection())
            {                
                dbConnection.Version.ToString();

                try
                {
                    Logger.Trace(m_LogWriter, "Checking if PHR related tables exists");
                    // The setup script runs only when the external ID table exists but the
                    // GaldaRel external ID is not in it; a missing table skips the script.
                    if (!setting.DoesExternalIDTableExist())
                    {
                        throw new Exception("This version of the database doesn't have tables requred for PHR generation.");
                    }

                    Logger.Trace(m_LogWriter, "Checking if GaldaRel external ID exists int he DB");
                    if (!setting.ExternalIDExists())
                    {
                        setting.RunDBScript();
                    }
                }
                catch (Exception ex)
                {
                    Logger.Error("Error occured while running SQL script for PHR tables:\r\n" + ex.Message);
                }
            }
            Logger.Trace(m_LogWriter, "After Rosetta Proxy");

            Logger.Trace("GaldaRelPhrRequestProcessor: Object created");
        }

        /// <summary>
        /// A static constructor runs once for the type, so the handler is subscribed once however
        /// many processors are created.
        /// </summary>
        static GaldaRelPhrRequestProcessor()
        {
            TaskScheduler.UnobservedTaskException += TaskScheduler_UnobservedTaskException;
        }

        private static void TaskScheduler_UnobservedTaskException(object sender, UnobservedTaskExceptionEventArgs e)
        {
            // The first time the source is missing, it is registered in a log of the same name,
            // and the exception message is then written as an entry.
            string SourceName = "ZENDAVO GaldaRelPhrRequestProcessor";
            EventLog log = new EventLog();
            if (!EventLog.SourceExists(SourceName))
            {
                EventLog.CreateEventSource(SourceName, SourceName);
            }
            log.Source = SourceName;
            log.EnableRaisingEvents = true;
            log.WriteEntry("Exception occured in TaskScheduler_UnobservedTaskException: " + e.Exception.Message);
            log.Close();
            // SetObserved marks the exception as handled, so the runtime's escalation policy for
            // unobserved task exceptions does not apply to it.
            e.SetObserved();
        }

        protected override string RosettaDirectoryLocation()
        {
            // A non-empty RosettaLocations setting overrides the base location; an empty one, the
            // initial value, falls back to the base class.
            if (!string.IsNullOrEmpty(this.Config.RosettaLocations))
            {                
                return this.Config.RosettaLocations;
            }

            return base.RosettaDirectoryLocation();
        }

        /// <summary>
        /// Both fields are static, so the one-cycle-at-a-time rule is shared by every instance of
        /// this processor, not kept per DSN or instance name.
        /// </summary>
        private static Object m_Lock = new Object();
        private static bool m_IsProcessing = false;

        protected override string HandleMessageProcessing()
        {
            GalraNo.GaldaRel.Messages.GaldaRelImportMessageCollection messages;

            try
            {
                // The flag is tested and set under the lock, so two cycles cannot both see it
                // clear. Returning from inside the try still runs the finally, which releases the
                // lock.
                Monitor.Enter(GaldaRelPhrRequestProcessor.m_Lock);
                if (GaldaRelPhrRequestProcessor.m_IsProcessing)
                {
                    Logger.Info(m_LogWriter, "Another instance of processor is running. Exiting...");
                    return "PROCESSING";
                }


                Logger.Info(m_LogWriter, "Setting Processong lock for PHR requests processor");
                GaldaRelPhrRequestProcessor.m_IsProcessing = true;
            }
            finally
            {
                Monitor.Exit(GaldaRelPhrRequestProcessor.m_Lock);
            }

            // If this query, the connection or the agent setup throws, the processing flag is
            // cleared before the exception is passed on.
            messages = null;
            try
            {
            using (ClientDatabaseConnection db = this.GetDBConnection())
            {
                m_DBName = "PHRRequests_" + Config.DSNEntry.Dsn;
                messages = new GaldaRelImportMessageCollection(db, (int)Config.MaxRecordsPerCycle, new string[] { "PHR_REQ" }, true, "");

                // With nothing to do, the flag is cleared here and the cycle ends before any
                // Rosetta agents are set up.
                if (messages == null || messages.Count == 0)
                {
                    Logger.Trace(m_LogWriter, "HandleMessageProcessing: No import messages were detected");
                    try
                    {
                        Monitor.Enter(GaldaRelPhrRequestProcessor.m_Lock);
                        Logger.Info(m_LogWriter, "Releasing Processong lock for PHR requests processor");
                        GaldaRelPhrRequestProcessor.m_IsProcessing = false;                        
                    }
                    finally
                    {
                        Monitor.Exit(GaldaRelPhrRequestProcessor.m_Lock);
                    }
                    return "SUCCESS";
                }
            }

            // Agents are set up once per cycle, after messages are known to exist and before any
            // is processed, and every message in the cycle shares them.
            SetupRosettaAgents();
            }
            catch
            {
                lock (GaldaRelPhrRequestProcessor.m_Lock)
                {
                    GaldaRelPhrRequestProcessor.m_IsProcessing = false;
                }
                throw;
            }
            // Each message runs in its own try, so an exception from one is handled and the loop
            // goes on to the next; ProcessMessage's return value is not used.
            foreach (iGaldaRelMessage msg in messages)
            {
                try
                {
                    ProcessMessage(msg);

                    // When the resource monitor is enabled, a Rosetta resource report is logged
                    // after each message.
                    if (this.IsResourceMonitorEnabled)
                    {
                        Logger.Info(m_LogWriter, this.GetRosettaResourcesReport());
                    }
                }
                catch (Exception ex)
                {
                    this.HandleException(ex, "ClientMessageSpecificProcessing");
                }
            }


            try
            {
                // Agents are disposed after the loop, and the finally clears the processing flag
                // even if disposal throws, so the next cycle is not blocked.
                this.DisposeRosettaAgents();
            }
            catch (Exception ex)
            {
                this.HandleException(ex, "ClientMessageSpecificProcessing.Disposing Rosetta Agent");
            }
            finally
            {
                try
                {
                    Monitor.Enter(GaldaRelPhrRequestProcessor.m_Lock);
                    Logger.Info(m_LogWriter, "Releasing Processong lock for PHR requests processor");
                    GaldaRelPhrRequestProcessor.m_IsProcessing = false;
                }
                finally
                {
                    Monitor.Exit(GaldaRelPhrRequestProcessor.m_Lock);
                }
            }

            return "SUCCESS";
        }

        private bool ProcessMessage(iGaldaRelMessage msg)
        {
            // TickCount is in milliseconds, and the finally reports the difference as elapsed
            // time: for example, a start of 1000 and an end of 1750 give 750.
            int start = System.Environment.TickCount;
            bool result = true;
            string smsg = string.Empty;
            bool success = true;

            try
            {
                try
                {
                    // Messages of type ERROR, in any case and with surrounding spaces, skip
                    // handler lookup and processing. They still wait the inter-message delay and
                    // fire the completion event with success true and an empty text.
                    if (msg.Type.Trim().ToUpper() != "ERROR")
                    {
                        // The key joins the message type GUID, after ReplaceGuidChars and
                        // upper-casing, with the type exactly as stored, so the GUID part ignores
                        // case while the type part does not.
                        string hashKey = UtilityFunctions.ReplaceGuidChars(msg.MessageTypeGUID).ToUpper() + msg.Type;

                        MessageHandler mh = this.Handlers[hashKey];

                        if (mh == null)
                        {
                            throw new Exception("No registered message processor for type : " + msg.Type);
                        }

                        iMessageProcessor processor = null;
                                        
                        if (mh.UseNTierModel == false)
                        {
                            processor = mh.CreateObject<GaldaRelPhrRequestConfig>(ref this.Config, ref msg, false);
                            if (processor == null) throw new Exception("Can not create message processing object for type : " + msg.Type);
                        }
                        else
                        {
                            GaldaRelExportMessage xmsg = (GaldaRelExportMessage)msg;
                            QueuedMessage qmsg = (QueuedMessage)xmsg;

                            processor = mh.CreateObject<GaldaRelPhrRequestConfig>(ref this.Config, ref qmsg, false);
                            if (processor == null) throw new Exception("Can not create message processing object for type : " + qmsg.Type);
                        }
                        // ParentProcessor links the handler back to this processor before it runs.
                        processor.ParentProcessor = this;

                        Stopwatch timer = new Stopwatch();
                        timer.Start();                                                
                        
                        // The handler's boolean result decides both the log text and whether the
                        // message is rejected.
                        result = processor.ProcessMessageClientNoTransaction();

                        string sWatchTime = string.Empty;

                        try
                        {
                            TimeSpan ts = timer.Elapsed;
                            // Shows minutes, seconds and hundredths: 75,432 ms elapsed gives 1
                            // minute, 15 seconds and 432 ms, shown as 01:15.43. Whole hours are
                            // not part of the text.
                            sWatchTime = String.Format("{0:00}:{1:00}.{2:00}", ts.Minutes, ts.Seconds, ts.Milliseconds / 10);

                            timer.Stop();

                            Logger.Trace(m_LogWriter, "Finished creating PHR document: RunTime: " + sWatchTime);
                        }
                        catch
                        { }

                        success = result;

                        if (result)
                        {
                            smsg = "Successfully Retrieved Message : " + msg.Id + " -- " + mh.Name;
                        }
                        else
                        {
                            smsg = "Failed to Retrieve Message : " + msg.Id + " -- " + mh.Name;
                        }

                        // A false result rejects the message and then throws, so the catch below
                        // records the failure with its own generic text, replacing the text just
                        // built.
                        if (!result)
                        {
                            this.MoveToFailedFolder((iGaldaRelMessage)msg);
                            throw new Exception(smsg);
                        }
                    }

                    // The delay is in milliseconds, as Thread.Sleep takes it, and is applied after
                    // each message that does not throw.
                    if (Config.InterMessageDelay > 0)
                    {
                        System.Threading.Thread.Sleep(Config.InterMessageDelay);
                    }
                }
                catch (Exception ex)
                {
                    success = false;
                    smsg = "Error Occured RetrievingMessage : " + msg.Id + " -- ";
                    ExceptionHandler.ShowGUI = false;
                    ExceptionHandler.HandleException(ex, m_LogName);
                    this.MoveToFailedFolder(msg);
                }
            }
            finally
            {
                // The completion event fires for every message, failed or not. Its key is the raw
                // GUID plus type, unlike the handler key built above.
                this.FireTransCompleteEvent(smsg, enumQueueProcessorMessageType.Information, (long)(System.Environment.TickCount - start), success, msg.MessageTypeGUID + msg.Type);
            }
            
            return result;
        }


        /// <summary>
        /// Writes a serialized XML copy of the message under RejectedMessagesFolder, then the DSN,
        /// then Import, creating the folders as needed; nothing is removed from the queue here. For
        /// example, type PHR_REQ with Id 17 becomes PHR_REQ.17.xml, overwriting any file of that
        /// name. Failures are logged, not rethrown, so rejecting a message never stops the caller.
        /// </summary>
        private void MoveToFailedFolder(iGaldaRelMessage ImportMessage)
        {
            try
            {
                string failed = UtilityFunctions.NormalizePath(Config.RejectedMessagesFolder);
                string dsn = Path.Combine(failed, this.Config.DSNEntry.Dsn);
                dsn = Path.Combine(dsn, "Import");

                if (!Directory.Exists(dsn))
                {
                    Directory.CreateDirectory(dsn);
                }

                Logger.Info(m_LogWriter, "Moving " + ImportMessage.Id + " file to the Rejected Messages Folder.");
                File.WriteAllText(Path.Combine(dsn, ImportMessage.Type + "." + ImportMessage.Id + ".xml"), SerializationUtility.ToXml(ImportMessage));
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, m_LogName);
            }
        }


        protected override void SetupRosettaAgents()
        {
            // Monitoring is enabled before the base class sets up the agents.
            NGRosettaProxy.EnableRosettaMonitoring(m_LogName);
            base.SetupRosettaAgents();

            try
            {
                // Options come from the DEFAULT global options of this DSN, and each flag is
                // passed to the agents as a "Yes" or "No" string.
                GlobalOptionsConfig globalOptions = new GlobalOptionsConfig(this.Config.DSNEntry, "DEFAULT");
                globalOptions.LoadSettings();

                if (globalOptions != null)
                {
                    if (globalOptions.IncludePatientDiagnosis)
                    {
                        m_RosettaAgents.AddPHRStringOption("Include_Patient_Diagnosis_In_Problems_Section", "Yes");
                    }
                    else
                    {
                        m_RosettaAgents.AddPHRStringOption("Include_Patient_Diagnosis_In_Problems_Section", "No");
                    }

                    if (globalOptions.IncludeCareGuideLines)
                    {
                        m_RosettaAgents.AddPHRStringOption("Include_ClinicalGuidelines_In_PlanofCare", "Yes");
                    }
                    else
                    {
                        m_RosettaAgents.AddPHRStringOption("Include_ClinicalGuidelines_In_PlanofCare", "No");
                    }

                }
                else
                {
                    m_RosettaAgents.AddPHRStringOption("Include_Patient_Diagnosis_In_Problems_Section", "No");
                    m_RosettaAgents.AddPHRStringOption("Include_ClinicalGuidelines_In_PlanofCare", "No");
                }

                // The interface user ID is the service account's ID and is added only when the
                // global options load without error.
                m_RosettaAgents.AddPHRStringOption("Interface_User_Id", m_ServiceAccount.Id);
            }
            catch (Exception ex)
            {
                // If loading the global options throws, both PHR options are set to "No" and no
                // interface user ID is added.
                Logger.Error(m_LogWriter, "Unable to set Rosetta Options from Global Options: " + UtilityFunctions.RecursiveExceptionMessage(ex));

                m_RosettaAgents.AddPHRStringOption("Include_Patient_Diagnosis_In_Problems_Section", "No");
                m_RosettaAgents.AddPHRStringOption("Include_ClinicalGuidelines_In_PlanofCare", "No");
            }
        }
    }
}
