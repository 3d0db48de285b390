/*
 * Three polling export plugins, each a pair: a config class that sets polling defaults and a
 * processor whose HandleMessageProcessing does the export. The processor reads records from the
 * client database through GetDBConnection and turns each record into an export message carrying
 * the record's XML. It gathers the messages into bulk messages and saves them through the same
 * connection. It returns the last exception message, or an empty string. The medication assignment
 * processor also prepares an export audit in its constructor, and when audit mode is on it reads
 * through audit records and marks them complete once exported. Medication definitions and
 * pharmacies are exported once per enterprise, each copy stamped with that enterprise's Id.
 */
using System;
using System.Collections;
using System.Diagnostics;
using System.ServiceModel;
using Attributes = GalraNo.GaldaRel.Attributes;
using CommonMessages = GalraNo.GaldaRel.Messages;
using Contracts = GalraNo.GaldaRel.Contracts;
using CoreDataObjs = GalraNo.GaldaRel.Data;
using ExceptionHandling = GalraNo.Core.ExceptionHandling;
using Logging = GalraNo.Core.Logging;
using Medications = GalraNo.GaldaRel.Medications;
using Practice = GalraNo.GaldaRel.Practice;
using Properties = GalraNo.GaldaRel.Properties;
using System.Collections.Generic;

namespace GalraNo.GaldaRel.Plugins
{
    #region Med Assignments configuration

    /// <summary>
    /// Default settings for the medication assignment export; the Globalized attributes point at
    /// resource keys in GalraNo.GaldaRel.Properties.Resources for display name, description,
    /// category and legacy name.
    /// </summary>
    [Serializable()]
    [Attributes.QueueProcessorMinDBVersion()]
    [global::GalraNo.GaldaRel.Attributes.GlobalizedName("NameSyncMedAssignments", typeof(GaldaRelSyncMedAssignmentsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [global::GalraNo.GaldaRel.Attributes.GlobalizedDescription("DescriptionsSyncMedAssignments", typeof(GaldaRelSyncMedAssignmentsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [global::GalraNo.GaldaRel.Attributes.GlobalizedCategory("CategoryGaldaRel", typeof(GaldaRelSyncMedAssignmentsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [global::GalraNo.GaldaRel.Attributes.LegacyGlobalizedName("LegacyNameSyncMedAssignments", typeof(GaldaRelSyncMedAssignmentsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    public class GaldaRelSyncMedAssignmentsConfig : CommonMessages.QueueProcessorConfigClient
    {
        #region Constructor

        public GaldaRelSyncMedAssignmentsConfig()
        {
        }

        /// <summary>
        /// Passes the NameSyncMedAssignments resource string to the base as the config name,
        /// together with the data source and instance name.
        /// </summary>
        public GaldaRelSyncMedAssignmentsConfig(CoreDataObjs.OdbcDataSource dsn, string instanceName)
            : base(dsn, Properties.Resources.NameSyncMedAssignments, instanceName)
        {
        }

        #endregion Constructor

        #region Default Queue Processor Overrides

        /// <summary>
        /// The base defaults are applied first, so the three values set after it replace whatever
        /// the base assigns to the same properties.
        /// </summary>
        protected override void SetDefaultValues()
        {
            base.SetDefaultValues();
            // Interval gives the unit (Minute) and PollingPeriod the count used with it.
            this.Interval = Contracts.PollingInterval.Minute;
            PollingPeriod = 4;            
            // The processor casts this to int and passes it to PatientMedicationCollection in
            // audit mode, for both the changed and the deleted reads, so with the default of 1000
            // one run reads at most 1000 audit-driven rows per read.
            MaxRecordsPerCycle = 1000;

        }

        #endregion Default Queue Processor Overrides
    }

    #endregion Med Assignments configuration

    #region  Med Assignments Processor

    /// <summary>
    /// Exports patient medication assignments as MEDASSIGN messages, using the export audit tables
    /// when they are present and the last run time otherwise.
    /// </summary>
    [Serializable()]
    [Attributes.QueueProcessorMinDBVersion()]
    [Attributes.QueueProcessorConfigClass(typeof(GaldaRelSyncMedAssignmentsConfig))]
    [global::GalraNo.GaldaRel.Attributes.GlobalizedName("NameSyncMedAssignments", typeof(GaldaRelSyncMedAssignmentsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [global::GalraNo.GaldaRel.Attributes.GlobalizedDescription("DescriptionsSyncMedAssignments", typeof(GaldaRelSyncMedAssignmentsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [global::GalraNo.GaldaRel.Attributes.GlobalizedCategory("CategoryGaldaRel", typeof(GaldaRelSyncMedAssignmentsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [global::GalraNo.GaldaRel.Attributes.LegacyGlobalizedName("LegacyNameSyncMedAssignments", typeof(GaldaRelSyncMedAssignmentsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    public class GaldaRelSyncMedAssignmentsProcessor : CommonMessages.QueueProcessorBase<GaldaRelSyncMedAssignmentsConfig>
    {
        #region Constructor

        /// <summary>
        /// Builds its own config from the data source and instance name, then opens a connection
        /// and prepares the export audit before any processing runs. There is no try here, so an
        /// exception from InitializeExportAudit leaves the constructor.
        /// </summary>
        public GaldaRelSyncMedAssignmentsProcessor(CoreDataObjs.OdbcDataSource dsn, string instanceName)
            : base(dsn, new GaldaRelSyncMedAssignmentsConfig(dsn, instanceName))
        {
            using (ClientDatabaseConnection cdb = this.GetDBConnection())
            {
                CoreDataObjs.ExportAuditData data =  null;
                FireEvent("Audit Export functionality will be used", enumQueueProcessorMessageType.DEBUG_MSG);
                // The same Config object is passed for all three constructor arguments.
                data = new CoreDataObjs.ExportAuditData(this.Config, this.Config, this.Config);

                FireEvent("Testing initial load in audit table", enumQueueProcessorMessageType.DEBUG_MSG);
                InitializeExportAudit(cdb, data);
            }
        }
        #endregion Constructor

        #region Processor Overrides

        /// <summary>
        /// Written into the Type of every assignment message and appended to the transaction id
        /// reported with FireTransCompleteEvent.
        /// </summary>
        private const string BRILELIX_EXPORT_MESSAGE_TYPE = "MEDASSIGN";

        /// <summary>
        /// Flow: choose audit mode, read assignments, save them in bulk batches, and mark the
        /// audited Ids complete after each save. Then, in audit mode only, export the rows for the
        /// deleted region one by one. Any exception is logged, and its recursive message becomes
        /// the return value.
        /// </summary>
        protected override string HandleMessageProcessing()
        {
            CommonMessages.GaldaRelExportMessageCollection expCol = new CommonMessages.GaldaRelExportMessageCollection();
            string lastException = string.Empty;
            // The transaction id is the fixed GUID string, trimmed and uppercased, then run
            // through ReplaceGuidChars, with the trimmed, uppercased message type appended.
            string transactGuid = "A008110D-5C45-4753-A286-0C88DAD7526A".Trim().ToUpper();

            transactGuid = UtilityFunctions.ReplaceGuidChars(transactGuid);
            transactGuid += BRILELIX_EXPORT_MESSAGE_TYPE.Trim().ToUpper();

            try
            {
                using (ClientDatabaseConnection cdb = this.GetDBConnection())
                {                  
                        this.FireEvent("Beginning Bulk Medication Assignemnt Export", enumQueueProcessorMessageType.DEBUG_MSG);
                        // Audit mode is on only when the ngweb_person table exists. It decides how
                        // assignments are read and whether audit records are refreshed and marked.
                        bool auditEnabled = cdb.DoesTableExist("ngweb_person");
                        // The timeout is set on the connection before the audit refresh and the
                        // collection queries run on it.
                        cdb.SmartCommandTimeout = 8000;

                        if (auditEnabled)
                        {
                            this.FireEvent("Adding/updating new medications to audit table", enumQueueProcessorMessageType.DEBUG_MSG);
                            // Adds or updates audit rows first, so the capped read below sees the
                            // medications that are current for this run.
                            CoreDataObjs.ExportAuditData.AddMedsAuditRecordsForExport(cdb);
                        }

                        // In audit mode the collection reads up to MaxRecordsPerCycle rows.
                        // Otherwise it reads by m_LastRunTime.
                        Medications.PatientMedicationCollection medColl = auditEnabled ? 
                                                                                new Medications.PatientMedicationCollection(cdb, (int)this.Config.MaxRecordsPerCycle) :
                                                                                new Medications.PatientMedicationCollection(cdb, this.m_LastRunTime);
                        #region Export Medications
                        // Holds the Ids of the records in the batch not yet saved, so they are
                        // marked complete only after the bulk message containing them is saved.
                        List<String> auditRecords = new List<string>();

                        foreach (Medications.PatientMedication rec in medColl)
                        {
                            FireEvent("Processing Medication Assignment : " + rec.Id, enumQueueProcessorMessageType.DEBUG_MSG);
                            expCol.Add(CreateExportMessage(rec));                            
                            auditRecords.Add(rec.Id);

                            FireTransCompleteEvent("Medication Assingment Processed : " + rec.Id, enumQueueProcessorMessageType.EXPORT_INFO, 0, true, transactGuid);
                            // The flush happens when the count goes above 30, so a full batch
                            // holds 31 messages. Example: 70 records give batches of 31 and 31,
                            // and the remaining 8 are saved after the loop.
                            if (expCol.Count > 30)
                            {
                                CommonMessages.GaldaRelBulkExportMessage m = new CommonMessages.GaldaRelBulkExportMessage(expCol);
                                m.Save(cdb, this.m_ServiceAccount);                                
                                m = null; 
                                expCol.Clear();
                                if (auditEnabled)
                                {
                                    // Marking follows Save. If Save throws, control goes to the
                                    // outer catch and these Ids stay unmarked in the audit table.
                                    CoreDataObjs.ExportAuditData.MarkAuditRecordsComplete(cdb, auditRecords.ToArray());
                                }
                                auditRecords.Clear();                               
                            }
                        }
                        // The collection is disposed and released here because the variable is
                        // reused for the deleted read below.
                        medColl.Dispose();
                        medColl.Clear();
                        medColl = null;

                        #endregion Export Medications

                        // Saves the last partial batch, which is at most 30 messages, and marks
                        // its Ids when audit mode is on.
                        if (expCol.Count > 0)
                        {
                            CommonMessages.GaldaRelBulkExportMessage m = new CommonMessages.GaldaRelBulkExportMessage(expCol);
                            m.Save(cdb, this.m_ServiceAccount);
                            m = null;
                            if (auditEnabled)
                            {
                                CoreDataObjs.ExportAuditData.MarkAuditRecordsComplete(cdb, auditRecords.ToArray());
                            }
                            
                            
                        }

                        #region Export Deleted Medication Assignments
                        // Deleted rows are read with the third constructor argument true, again
                        // capped by MaxRecordsPerCycle. Each is saved as its own message and
                        // marked complete right after, so a failure part way leaves the earlier
                        // ones marked.
                        if(auditEnabled)
                        {
                            try
                            {
                                medColl = new Medications.PatientMedicationCollection(cdb, (int)this.Config.MaxRecordsPerCycle, true);
                                foreach (Medications.PatientMedication rec in medColl)
                                {
                                    CreateExportMessage(rec).Save(cdb, this.m_ServiceAccount);
                                    FireTransCompleteEvent("Medication Assingment Processed : " + rec.Id, enumQueueProcessorMessageType.EXPORT_INFO, 0, true, transactGuid);
                                    // Now that we have successfull exported audit data, mark it as complete so that it is not picked in future
                                    CoreDataObjs.ExportAuditData.MarkAuditRecordsComplete(cdb, new[] { rec.Id });
                                }
                                medColl.Dispose();
                                medColl.Clear();
                                medColl = null;
                            }
                            catch (Exception e)
                            {
                                // This inner catch keeps the message and logs with the Exporting
                                // deleted medications context. The run still finishes normally
                                // through the finally block.
                                lastException = UtilityFunctions.RecursiveExceptionMessage(e);
                                ExceptionHandling.ExceptionHandler.ShowGUI = false;
                                ExceptionHandling.ExceptionHandler.HandleException(e, this.m_LogName, "Exporting deleted medications");
                            }
                        }
                        #endregion Export Deleted Medication Assignments
                    }
                
            }
            catch (Exception e)
            {
                // Any failure outside the deleted block ends the run here. Batches already saved
                // stay saved, and the message is returned to the caller.
                lastException = UtilityFunctions.RecursiveExceptionMessage(e);
                ExceptionHandling.ExceptionHandler.ShowGUI = false;
                ExceptionHandling.ExceptionHandler.HandleException(e, this.m_LogName);
            }
            finally
            {
                // Clearing in finally drops any unsaved messages, so nothing carries over into the
                // next run.
                expCol.Clear();
                this.FireEvent("Finishing Bulk Medication Assignment Export", enumQueueProcessorMessageType.DEBUG_MSG);                
            }

            return lastException;

        }

        /// <summary>
        /// Sets up the export audit in a fixed order: database objects, then the stored procedure,
        /// then the initial load record. Errors from the first two steps are only reported as ERROR
        /// events, and the later steps still run.
        /// </summary>
        private void InitializeExportAudit(ClientDatabaseConnection cdb, GalraNo.GaldaRel.Data.ExportAuditData data)
        {
            #region Export Audit Staff
            string error = string.Empty;
            data.InitializeExportInDB(ref error);
            if (!string.IsNullOrEmpty(error))
            {
                FireEvent("Errors occured while initializing Export Audit functionality " + error, enumQueueProcessorMessageType.ERROR);
            }
            data.CreateExportStProc(ref error);

            if (!string.IsNullOrEmpty(error))
            {
                FireEvent("Errors occured while creating Export Audit stored procedure functionality " + error, enumQueueProcessorMessageType.ERROR);
            }
            #region Implement Initial Load Export
            // A null result means no initial load record exists yet, which starts a new initial
            // load. Otherwise only the record's status is reported.
            GalraNo.GaldaRel.Contracts.ExportAudit initialRecord = data.GetMedsInitialLoadRecord();

            if (initialRecord == null)
            {
                // The in-progress record is created before the practice check, so it exists even
                // when the load is cancelled just below.
                initialRecord = data.CreateInitialMedLoadRecordInProgress();
                FireEvent("Initializing import of the medical records from the server. Inserting/Updating audit records for export", enumQueueProcessorMessageType.DEBUG_MSG);
                // With no practices listed, the method returns without adding audit records or
                // enqueuing the record.
                if(initialRecord.NXPracticesList == null || initialRecord.NXPracticesList.Length == 0)
                {
                    FireEvent("Required list of practice was not provided. Cancelling initial medications export.", enumQueueProcessorMessageType.DEBUG_MSG);
                    return;
                }
                // Fills the audit table and then places the initial record on the message queue
                // through MessageQueueEngine, which gets the same Config for all three arguments.
                CoreDataObjs.ExportAuditData.AddMedsAuditRecordsForExport(cdb);
                GalraNo.GaldaRel.Engines.MessageQueueEngine  mq = new GalraNo.GaldaRel.Engines.MessageQueueEngine(this.Config, this.Config, this.Config);
                mq.EnQueue(initialRecord);
            }
            else
            {
                // Only Complete counts as finished. Every other status is reported as in progress.
                if (initialRecord.ItemExportStatus == GalraNo.GaldaRel.Contracts.ExportAudit.ExportStatus.Complete)
                {
                    FireEvent("Initial import of the medical records from the server was finished.", enumQueueProcessorMessageType.DEBUG_MSG);
                }
                else
                {
                    FireEvent("Initial import of the medical records from the server is in progress.", enumQueueProcessorMessageType.DEBUG_MSG);                    
                }
            }

            #endregion Implement Initial Load Export
            #endregion Export Audit Staff
        }

        /// <summary>
        /// Creates the export message.
        /// </summary>
        /// <param name="msg">The MSG.</param>
        private CommonMessages.GaldaRelExportMessage CreateInitLoadMessage(GalraNo.GaldaRel.Contracts.ExportAudit msg)
        {
            // Builds an EXP_AUDIT message whose body is the ExportAudit serialized to XML, with a
            // fresh GUID as Id and no patient or practice GUIDs. On failure it logs the error and
            // returns null.
            CommonMessages.GaldaRelExportMessage exportMsgRec = new CommonMessages.GaldaRelExportMessage();

            try
            {
                exportMsgRec.Id = Guid.NewGuid().ToString();
                exportMsgRec.MessageTypeGUID = "A008110D-5C45-4753-A286-0C88DAD7526A";
                exportMsgRec.Type = "EXP_AUDIT";                
                exportMsgRec.Message = SerializationUtility.ToXml(msg);
            }
            catch (Exception ex)
            {
                exportMsgRec = null;
                ExceptionHandling.ExceptionHandler.ShowGUI = false;
                ExceptionHandling.ExceptionHandler.HandleException(ex, this.m_LogName);
            }

            return exportMsgRec;
        }

        /// <summary>
        /// Each call gets a new GUID Id, so the same record exported twice yields two distinct
        /// messages. Patient and practice ids are copied from the record, and the body is the
        /// record as XML. Any failure is logged and null is returned.
        /// </summary>
        private CommonMessages.GaldaRelExportMessage CreateExportMessage(Medications.PatientMedication rec)
        {
            CommonMessages.GaldaRelExportMessage exportMsgRec = new CommonMessages.GaldaRelExportMessage();

            try
            {
                exportMsgRec.Id = Guid.NewGuid().ToString();
                exportMsgRec.MessageTypeGUID = "A008110D-5C45-4753-A286-0C88DAD7526A";
                exportMsgRec.NXPatientGUID = rec.NXPatientID;
                exportMsgRec.NXPracticeGUID = rec.NXPracticeID;
                exportMsgRec.Type = BRILELIX_EXPORT_MESSAGE_TYPE;
                exportMsgRec.Message = SerializationUtility.ToXml(rec);
            }
            catch (Exception ex)
            {
                exportMsgRec = null;
                ExceptionHandling.ExceptionHandler.ShowGUI = false;
                ExceptionHandling.ExceptionHandler.HandleException(ex, this.m_LogName);
            }

            return exportMsgRec;
        }

        #endregion Processor Overrides
    }
 
    #endregion Med Assignments Processor
    #region Med definitions configuration    

    /// <summary>
    /// Default settings for the medication definition export. Unlike the assignment config it
    /// leaves MaxRecordsPerCycle at the base value.
    /// </summary>
    [Serializable()]
    [Attributes.QueueProcessorMinDBVersion()]
    [global::GalraNo.GaldaRel.Attributes.GlobalizedName("NameSyncMedDefinitions", typeof(GaldaRelSyncMedDefinitionsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [global::GalraNo.GaldaRel.Attributes.GlobalizedDescription("DescriptionSyncMedDefinitions", typeof(GaldaRelSyncMedDefinitionsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [global::GalraNo.GaldaRel.Attributes.GlobalizedCategory("CategoryGaldaRel", typeof(GaldaRelSyncMedDefinitionsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [global::GalraNo.GaldaRel.Attributes.LegacyGlobalizedName("LegacyNameSyncMedDefinitions", typeof(GaldaRelSyncMedDefinitionsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    public class GaldaRelSyncMedDefinitionsConfig : CommonMessages.QueueProcessorConfigClient
    {
        #region Constructor

        public GaldaRelSyncMedDefinitionsConfig()
        {
        }

        public GaldaRelSyncMedDefinitionsConfig(CoreDataObjs.OdbcDataSource dsn, string instanceName)
            : base(dsn, Properties.Resources.NameSyncMedDefinitions, instanceName)
        {
        }

        #endregion Constructor

        #region Default Queue Processor Overrides

        protected override void SetDefaultValues()
        {
            base.SetDefaultValues();
            this.Interval = Contracts.PollingInterval.Minute;
            // With Interval at Minute, the period of 4 matches the assignment export.
            PollingPeriod = 4; 
        }

        #endregion Default Queue Processor Overrides
    }

    #endregion Med definitions configuration

    #region  Med definitions Processor

    /// <summary>
    /// Exports medication definitions changed since the last run as MED-UPLD messages, one copy of
    /// every definition for each enterprise.
    /// </summary>
    [Serializable()]
    [Attributes.QueueProcessorMinDBVersion()]
    [Attributes.QueueProcessorConfigClass(typeof(GaldaRelSyncMedDefinitionsConfig))]
    [global::GalraNo.GaldaRel.Attributes.GlobalizedName("NameSyncMedDefinitions", typeof(GaldaRelSyncMedDefinitionsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [global::GalraNo.GaldaRel.Attributes.GlobalizedDescription("DescriptionSyncMedDefinitions", typeof(GaldaRelSyncMedDefinitionsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [global::GalraNo.GaldaRel.Attributes.GlobalizedCategory("CategoryGaldaRel", typeof(GaldaRelSyncMedDefinitionsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [global::GalraNo.GaldaRel.Attributes.LegacyGlobalizedName("LegacyNameSyncMedDefinitions", typeof(GaldaRelSyncMedDefinitionsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    public class GaldaRelSyncMedDefinitionProcessor : CommonMessages.QueueProcessorBase<GaldaRelSyncMedDefinitionsConfig>
    {
        #region Constructor

        public GaldaRelSyncMedDefinitionProcessor(CoreDataObjs.OdbcDataSource dsn, string instanceName)
            : base(dsn, new GaldaRelSyncMedDefinitionsConfig(dsn, instanceName))
        {
            
        }
        #endregion Constructor

        #region Processor Overrides

        /// <summary>
        /// Written into the Type of every definition message and appended to this processor's
        /// transaction id.
        /// </summary>
        private const string BRILELIX_EXPORT_MESSAGE_TYPE = "MED-UPLD";

        /// <summary>
        /// Reads the changed definitions once and all enterprises once, then crosses them. Example:
        /// 3 enterprises and 20 definitions give 60 messages, saved as a batch of 31 and a final
        /// batch of 29.
        /// </summary>
        protected override string HandleMessageProcessing()
        {
            CommonMessages.GaldaRelExportMessageCollection expCol = new CommonMessages.GaldaRelExportMessageCollection();
            string transactGuid = "A008110D-5C45-4753-A286-0C88DAD7526A".Trim().ToUpper();

            transactGuid = UtilityFunctions.ReplaceGuidChars(transactGuid);
            transactGuid += BRILELIX_EXPORT_MESSAGE_TYPE.Trim().ToUpper();

            string lastEx = string.Empty;

            try
            {
                this.FireEvent("Beginning Bulk Medication Definition Export", enumQueueProcessorMessageType.DEBUG_MSG);

                using (ClientDatabaseConnection cdb = this.GetDBConnection())
                {
                    Medications.MedicationDefinitionCollection ppts = new Medications.MedicationDefinitionCollection(cdb, this.m_LastRunTime);
                    Practice.GaldaRelEnterpriseCollection enterprises = new Practice.GaldaRelEnterpriseCollection(cdb);

                    foreach (Practice.GaldaRelEnterprise ent in enterprises)
                    {
                        // The same definition objects are reused for every enterprise.
                        // NXEnterpriseID is overwritten just before CreateExportMessage serializes
                        // the record, so each message carries the current enterprise.
                        foreach (GalraNo.GaldaRel.Medications.MedicationDefinition rec in ppts)
                        {
                            // A per-record try means one failing record is logged and the loop
                            // goes on with the next. lastEx keeps only the latest message.
                            try
                            {
                                if (GalraNo.Core.Logging.Logger.LevelSettings.LogTrace)
                                {
                                    GalraNo.Core.Logging.Logger.Trace(this.m_LogWriter, rec.ToString());
                                }
                                rec.NXEnterpriseID = ent.Id;
                                expCol.Add(CreateExportMessage(rec));
                                this.FireTransCompleteEvent("Exporting Medication Definition : " + rec.Id, enumQueueProcessorMessageType.EXPORT_INFO, 0, true, transactGuid);
                                // A Save that throws is caught by the per-record catch before
                                // Clear runs. The batch then stays in expCol and is part of the
                                // next flush attempt.
                                if (expCol.Count > 30)
                                {
                                    CommonMessages.GaldaRelBulkExportMessage m = new CommonMessages.GaldaRelBulkExportMessage(expCol);
                                    m.Save(cdb, this.m_ServiceAccount);
                                    m = null;
                                    expCol.Clear();
                                }
                            }
                            catch (Exception ex)
                            {                                
                                lastEx = UtilityFunctions.RecursiveExceptionMessage(ex);
                                ExceptionHandling.ExceptionHandler.ShowGUI = false;
                                ExceptionHandling.ExceptionHandler.HandleException(ex, this.m_LogName);
                            }

                        }
                    }

                    // Saves whatever is left after all enterprises, at most 30 messages.
                    if (expCol.Count > 0)
                    {
                        CommonMessages.GaldaRelBulkExportMessage m = new CommonMessages.GaldaRelBulkExportMessage(expCol);
                        m.Save(cdb, this.m_ServiceAccount);
                        m = null;
                    }
                }
            }
            catch (Exception ex)
            {               
                lastEx = UtilityFunctions.RecursiveExceptionMessage(ex);
                ExceptionHandling.ExceptionHandler.ShowGUI = false;
                ExceptionHandling.ExceptionHandler.HandleException(ex, this.m_LogName);
            }
            finally
            {
                // Runs on success or failure, so no messages stay in the collection between runs.
                expCol.Clear();
                this.FireEvent("Finishing Bulk Medication Definiton Export", enumQueueProcessorMessageType.DEBUG_MSG);                
            }

            return lastEx;
        }

        /// <summary>
        /// The enterprise GUID comes from NXEnterpriseID, which the caller sets for the current
        /// enterprise. No patient or practice GUID is set. On failure the error is logged and null
        /// is returned.
        /// </summary>
        private CommonMessages.GaldaRelExportMessage CreateExportMessage(Medications.MedicationDefinition rec)
        {
            CommonMessages.GaldaRelExportMessage exportMsgRec = new CommonMessages.GaldaRelExportMessage();

            try
            {
                exportMsgRec.Id = Guid.NewGuid().ToString();
                exportMsgRec.MessageTypeGUID = "A008110D-5C45-4753-A286-0C88DAD7526A";
                exportMsgRec.NXEnterpriseGUID = rec.NXEnterpriseID;
                exportMsgRec.Type = BRILELIX_EXPORT_MESSAGE_TYPE;
                exportMsgRec.Message = SerializationUtility.ToXml(rec);
            }
            catch (Exception ex)
            {
                ExceptionHandling.ExceptionHandler.ShowGUI = false;
                ExceptionHandling.ExceptionHandler.HandleException(ex, this.m_LogName);
                exportMsgRec = null;
            }

            return exportMsgRec;
        }       

        #endregion Processor Overrides
    }
    #endregion Med definitions Processor

    #region Pharmacy configuration    

    /// <summary>
    /// Default settings for the pharmacy export.
    /// </summary>
    [Serializable()]
    [Attributes.QueueProcessorMinDBVersion()]
    [global::GalraNo.GaldaRel.Attributes.GlobalizedName("NameSyncPharmacies", typeof(GaldaRelSyncPharmaciesConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [global::GalraNo.GaldaRel.Attributes.GlobalizedDescription("DescriptionSyncPharmacies", typeof(GaldaRelSyncPharmaciesConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [global::GalraNo.GaldaRel.Attributes.GlobalizedCategory("CategoryGaldaRel", typeof(GaldaRelSyncPharmaciesConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [global::GalraNo.GaldaRel.Attributes.LegacyGlobalizedName("LegacyNameSyncPharmacies", typeof(GaldaRelSyncPharmaciesConfig), "GalraNo.GaldaRel.Properties.Resources")]
    public class GaldaRelSyncPharmaciesConfig : CommonMessages.QueueProcessorConfigClient
    {
        #region Constructor

        public GaldaRelSyncPharmaciesConfig()
        {
        }

        public GaldaRelSyncPharmaciesConfig(CoreDataObjs.OdbcDataSource dsn, string instanceName)
            : base(dsn, Properties.Resources.NameSyncPharmacies, instanceName)
        {
        }

        #endregion Constructor

        #region Default Queue Processor Overrides

        protected override void SetDefaultValues()
        {
            base.SetDefaultValues();
            this.Interval = Contracts.PollingInterval.Minute;
            // With Interval at Minute, the period here is 2, shorter than the two medication
            // exports.
            PollingPeriod = 2; 
        }

        #endregion Default Queue Processor Overrides
    }
    #endregion Pharmacy configuration
    #region  Pharmacy Processor

    /// <summary>
    /// Exports pharmacy definitions changed since the last run as PHAR-UPLD messages, once per
    /// enterprise whose Id is not empty.
    /// </summary>
    [Serializable()]
    [Attributes.QueueProcessorMinDBVersion()]
    [Attributes.QueueProcessorConfigClass(typeof(GaldaRelSyncPharmaciesConfig))]
    [global::GalraNo.GaldaRel.Attributes.GlobalizedName("NameSyncPharmacies", typeof(GaldaRelSyncPharmaciesConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [global::GalraNo.GaldaRel.Attributes.GlobalizedDescription("DescriptionSyncPharmacies", typeof(GaldaRelSyncPharmaciesConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [global::GalraNo.GaldaRel.Attributes.GlobalizedCategory("CategoryGaldaRel", typeof(GaldaRelSyncPharmaciesConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [global::GalraNo.GaldaRel.Attributes.LegacyGlobalizedName("LegacyNameSyncPharmacies", typeof(GaldaRelSyncPharmaciesConfig), "GalraNo.GaldaRel.Properties.Resources")]
    public class GaldaRelSyncPharmaciesProcessor : CommonMessages.QueueProcessorBase<GaldaRelSyncPharmaciesConfig>
    {
        #region Constructor

        public GaldaRelSyncPharmaciesProcessor(CoreDataObjs.OdbcDataSource dsn, string instanceName)
            : base(dsn, new GaldaRelSyncPharmaciesConfig(dsn, instanceName))
        {
        }
        #endregion Constructor

        #region Processor Overrides
        /// <summary>
        /// Used both as the Type of every pharmacy message and, unchanged, as the transaction id
        /// passed to FireTransCompleteEvent.
        /// </summary>
        private const string BRILELIX_EXPORT_MESSAGE_TYPE = "PHAR-UPLD";

        /// <summary>
        /// Same batching as the definitions processor, but with no per-record try. Any exception
        /// ends the whole run, and the batches already saved stay saved.
        /// </summary>
        protected override string HandleMessageProcessing()
        {
            CommonMessages.GaldaRelExportMessageCollection expCol = new CommonMessages.GaldaRelExportMessageCollection();
            string lastEx = string.Empty;
            
            try
            {
                using (ClientDatabaseConnection cdb = this.GetDBConnection())
                {

                    this.FireEvent("Beginning Bulk Pharmacy Export", enumQueueProcessorMessageType.DEBUG_MSG);
                    Practice.PharmacyDefinitionCollection ppts = new Practice.PharmacyDefinitionCollection(cdb, m_LastRunTime);
                    Practice.GaldaRelEnterpriseCollection enterprises = new Practice.GaldaRelEnterpriseCollection(cdb);

                    foreach (Practice.GaldaRelEnterprise ent in enterprises)
                    {
                        // Enterprises with a null or empty Id are skipped, so their pharmacies get
                        // no messages.
                        if (!string.IsNullOrEmpty(ent.Id))
                        {
                            foreach (Practice.PharmacyDefinition rec in ppts)
                            {
                                // This progress message is raised with the ERROR message type.
                                this.FireEvent(string.Format("Processing Pharmacy {0} {1}", rec.Name, rec.Id), enumQueueProcessorMessageType.ERROR);
                                if (GalraNo.Core.Logging.Logger.LevelSettings.LogTrace)
                                {
                                    GalraNo.Core.Logging.Logger.Trace(this.m_LogWriter, rec.ToString());
                                }
                                // The shared record is stamped with the current enterprise before
                                // serialization, as in the definitions processor.
                                rec.NXEnterpiseID = ent.Id;
                                expCol.Add(CreateExportMessage(rec));
                                FireTransCompleteEvent("Pharmacy to be upload : " + rec.Id, enumQueueProcessorMessageType.EXPORT_INFO, 0, true, BRILELIX_EXPORT_MESSAGE_TYPE);
                                if (expCol.Count > 30)
                                {
                                    CommonMessages.GaldaRelBulkExportMessage m = new CommonMessages.GaldaRelBulkExportMessage(expCol);
                                    // The bulk message Id is reported before Save, so the event
                                    // appears even if the save then fails.
                                    this.FireEvent("Exporting Bulk Message : " + m.Id, enumQueueProcessorMessageType.EXPORT_INFO);
                                    m.Save(cdb, this.m_ServiceAccount);
                                    m = null;
                                    expCol.Clear();
                                }
                            }                           
                        }       
                    }

                    // Saves the remaining messages, at most 30, after the enterprise loop.
                    if (expCol.Count > 0)
                    {
                        CommonMessages.GaldaRelBulkExportMessage m = new CommonMessages.GaldaRelBulkExportMessage(expCol);
                        this.FireEvent("Exporting Bulk Message : " + m.Id, enumQueueProcessorMessageType.EXPORT_INFO);
                        m.Save(cdb, this.m_ServiceAccount);
                        m = null;
                    }

                }
            }
            catch (Exception ex)
            {
                // The exception message becomes the return value. The finally block then discards
                // any batch still pending.
                lastEx = UtilityFunctions.RecursiveExceptionMessage(ex);
                ExceptionHandling.ExceptionHandler.ShowGUI = false;
                ExceptionHandling.ExceptionHandler.HandleException(ex, this.m_LogName);
            }
            finally
            {
                expCol.Clear();
                this.FireEvent("Finishing Bulk Pharmacy Export", enumQueueProcessorMessageType.DEBUG_MSG);                
            }

            return lastEx;
        }

        /// <summary>
        /// Sets both the practice GUID from the record and the enterprise GUID stamped by the
        /// caller, then serializes the record to XML. Errors are logged and give null.
        /// </summary>
        private CommonMessages.GaldaRelExportMessage CreateExportMessage(Practice.PharmacyDefinition rec)
        {
            CommonMessages.GaldaRelExportMessage exportMsgRec = new CommonMessages.GaldaRelExportMessage();

            try
            {
                exportMsgRec.Id = Guid.NewGuid().ToString();
                exportMsgRec.MessageTypeGUID = "A008110D-5C45-4753-A286-0C88DAD7526A";
                exportMsgRec.NXPracticeGUID = rec.NXPracticeID;
                exportMsgRec.NXEnterpriseGUID = rec.NXEnterpiseID;
                exportMsgRec.Type = BRILELIX_EXPORT_MESSAGE_TYPE;
                exportMsgRec.Message = SerializationUtility.ToXml(rec);
            }
            catch (Exception ex)
            {
                ExceptionHandling.ExceptionHandler.ShowGUI = false;
                ExceptionHandling.ExceptionHandler.HandleException(ex, this.m_LogName);
                exportMsgRec = null;
            }

            return exportMsgRec;
        }

        #endregion Processor Overrides

    }
    #endregion Pharmacy Processors
}
