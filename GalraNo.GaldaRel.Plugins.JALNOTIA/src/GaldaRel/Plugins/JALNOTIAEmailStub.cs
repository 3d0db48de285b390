/*
 * Defines queue processor plug-ins and the settings objects they are built with; the email stub
 * processor writes appointment data as XML files into a configured folder. Each processor class is
 * tied to its config class through QueueProcessorConfigClassAttribute, and its constructor builds
 * that config from the same data source and instance name. In a run, the email stub processor
 * first updates rescheduled appointment cross-references. It then writes one XML file per loaded
 * individual appointment, and then one file per loaded evaluation request, saving a status on each
 * request. The config classes read their extra setting in SetValue by upper-cased name and write
 * it in Save, inside a transaction, after the base settings.
 */
using System;
using System.IO;
using System.Xml;
using System.Text;
using System.Drawing.Design;
using System.Diagnostics;
using System.ComponentModel;
using System.Collections.Generic;

using GalraNo.Core;
using GalraNo.Core.Logging;
using GalraNo.Core.Generics;
using GalraNo.Core.Properties;
using GalraNo.Core.ExceptionHandling;

using GalraNo.GaldaRel;
using GalraNo.GaldaRel.JALNOTIA;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.JALNOTIA.Appointments;

namespace GalraNo.GaldaRel.Plugins
{
    #region JALNOTIAEmailStubConfig

    /// <summary>
    /// Settings for the email stub processor. It adds an export folder to the base queue processor
    /// settings, read and saved under one shared key.
    /// </summary>
    [Serializable]
    [GlobalizedCategoryAttribute("Category", typeof(JALNOTIAEmailStubConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedNameAttribute("EmailStubName", typeof(JALNOTIAEmailStubConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedDescriptionAttribute("EmailStubDesc", typeof(JALNOTIAEmailStubConfig), "GalraNo.GaldaRel.Properties.Resources")]
    public class JALNOTIAEmailStubConfig : QueueProcessorConfigClient
    {
        #region Local Variables

        /// <summary>
        /// One key serves both reading and saving. SetValue compares it to a trimmed, upper-cased
        /// field name, so it must stay upper case or that case could never match.
        /// </summary>
        private const string ExportEmailPath = "EMAIL EXPORT PATH";
        private string m_ExportPath;
        #endregion

        #region Constructors

        /// <summary>
        /// This constructor assigns nothing itself, so m_ExportPath keeps its default until
        /// SetDefaultValues or SetValue sets it.
        /// </summary>
        public JALNOTIAEmailStubConfig() {}

        /// <summary>
        /// Passes the email stub's resource display name to the base, along with the data source
        /// and instance name.
        /// </summary>
        public JALNOTIAEmailStubConfig(OdbcDataSource dsn, string instanceName) : base(dsn, Properties.Resources.EmailStubName, instanceName) {}

        #endregion

        #region Methods

        protected override void SetDefaultValues()
        {
            base.SetDefaultValues();
            // Base defaults are applied first, then the export folder gets a fixed local default.
            ExportPath = "C:\\JALNOTIAShare\\Export";
        }

        #endregion

        #region Properties

        [Editor(typeof(UIFolderNameEditor), typeof(UITypeEditor))]
        [Browsable(true)]
        [Description("Select folder where archived messages are being written")]
        [Category("Folders")]
        public string ExportPath
        {
            set { m_ExportPath = value; }
            get { return m_ExportPath; }
        }

        #endregion

        #region Base Implementations

        /// <summary>
        /// Maps one stored setting onto this object. The name is trimmed and upper-cased before
        /// matching, so " email export path" reaches the export path case, and the value is trimmed
        /// too. Any other name goes to the base class, whose return value becomes the result.
        /// </summary>
        protected override bool SetValue(string FldName, string val)
        {
            bool result = true;

            try
            {
                switch (FldName.Trim().ToUpper())
                {
                    case ExportEmailPath:
                        m_ExportPath = val.Trim();
                        break;
                    default:
                        result = base.SetValue(FldName, val);
                        break;
                }
            }
            catch (Exception ex)
            {
                // An exception is logged with the GUI turned off and echoed to the console. result
                // keeps its earlier value, so the method can still return true.
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, LogTargetName);
                Console.WriteLine(UtilityFunctions.RecursiveExceptionMessage(ex));
            }

            return result;
        }

        /// <summary>
        /// Saves the base settings first, then the export path inside a transaction on the same
        /// connection. The transaction is completed only when both steps succeed and aborted
        /// otherwise, so a failed base save skips the export path write and still calls Abort.
        /// </summary>
        public override bool Save(ref ClientDatabaseConnection cdb)
        {
            bool result = true;

            try
            {
                result = base.Save(ref cdb);

                using (TransactionalBlock trnsActn = new TransactionalBlock(cdb))
                {
                    // ToString on a null m_ExportPath throws; the catch below then turns that into
                    // a false result.
                    if (result)
                        result = SaveSetting(ref cdb, ExportEmailPath, m_ExportPath.ToString());

                    if (result)
                        trnsActn.Complete();
                    else
                        trnsActn.Abort();
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
                // A thrown exception is reported to the caller as a failed save.
                result = false;
            }

            return result;
        }

        #endregion
    }
    #endregion

    #region JALNOTIAEmailStub

    /// <summary>
    /// Queue processor that produces XML email stub files in the folder named by its config. Its
    /// constructor creates a JALNOTIAEmailStubConfig from the same data source and instance name
    /// and hands it to the base, and the code reads it back through Config.
    /// </summary>
    [GlobalizedDescriptionAttribute("EmailStubDesc", typeof(JALNOTIAEmailStubConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedCategoryAttribute("Category", typeof(JALNOTIAEmailStubConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [QueueProcessorConfigClassAttribute(typeof(JALNOTIAEmailStubConfig))]
    [GlobalizedNameAttribute("EmailStubName", typeof(JALNOTIAEmailStubConfig), "GalraNo.GaldaRel.Properties.Resources")]
    public class JALNOTIAEmailStub : QueueProcessorBase<JALNOTIAEmailStubConfig>
    {
        #region Constructors

        public JALNOTIAEmailStub(OdbcDataSource dsn, string instanceName) : base(dsn, new JALNOTIAEmailStubConfig(dsn, instanceName), Properties.Resources.EmailStubName) { }

        #endregion

        #region Base Implementations

        /// <summary>
        /// One processing run, with all steps on a single connection and in a fixed order:
        /// cross-reference update, then individual appointments, then evaluation requests. It
        /// returns an empty string on success. If anything outside the per-request handler throws,
        /// the remaining steps are skipped and the exception message is returned instead.
        /// </summary>
        protected override string HandleMessageProcessing()
        {
            string result = string.Empty;

            try
            {
                // Read once, so every file written in this run goes to the same folder.
                string exportPath = Config.ExportPath;

                Logger.Info(m_LogWriter, "Export Path: " + exportPath);

                using (ClientDatabaseConnection ngMDdb = GetDBConnection())
                {
                    Logger.Info(m_LogWriter, ngMDdb.IsOracleDB.ToString() + "  " + ngMDdb.DBDriver + " " + ngMDdb.DBType);

                    Logger.Info(m_LogWriter, "Updating appt xref for rescheduled appts.");
                    // Runs before the collections below are loaded, so they are read after this
                    // update.
                    NgwebAppointmentXref.UpdateRescheduledAppoitments(ngMDdb, m_ServiceAccount);
                    Logger.Info(m_LogWriter, "Finish updating appointment xref for rescheduled appts.");


                    //individual appts logic
                        Logger.Info(m_LogWriter, "<--------------------------------------------- Begin --------------------------------------------->");
                        Logger.Info(m_LogWriter, "<------------- Beginning of Individual Appt ------------->");

                        //Load all individual appts for which emailstub has not be export;
                        ApptEmailStubItemCollection col = new ApptEmailStubItemCollection(ngMDdb);
                        Logger.Info(m_LogWriter, col.Count + " individual appointment(s) needs to be processed. ");

                        // ExportMessage passes any failure back up, which skips the whole
                        // evaluation phase and lands in the outer catch.
                        ExportMessage(col, exportPath);


                        Logger.Info(m_LogWriter, "<------------- End of Individual Appt ------------->");
                        Logger.Info(m_LogWriter, "<------------- Beginning of Eval Appts ------------->");

                        Logger.Info(m_LogWriter, "Getting completed evaluation requests");
                        // Each request is handled in its own try block, so an error in one request
                        // is reported and the loop goes on to the next.
                        NgwebEvaluationRequestCollection evalRequests = new NgwebEvaluationRequestCollection(ngMDdb);
                        Logger.Info(m_LogWriter, "Finished getting completed evaluation requests");

                        // Assigned on every pass before it is read, so no value carries over from
                        // one request to the next.
                        bool isProcessed = false;
                        foreach (NgwebEvaluationRequest request in evalRequests)
                        {
                            try
                            {
                                Logger.Info(m_LogWriter, "Start processing eval request: " + request.EvaluationId);

                                Logger.Info(m_LogWriter, "Loading appointments made for this request...");
                                // ExportEvaluationMessage later selects from these appointments by
                                // person id.
                                ApptEmailStubItemCollection evalAppts = ApptEmailStubItemCollection.LoadEvaluationAppts(ngMDdb, request.EvaluationId);
                                Logger.Info(m_LogWriter, "Finished loading appointments for this request.");

                                Logger.Info(m_LogWriter, "Loading persons for this request...");
                                NgwebEvaluationXrefCollection evalPersons = new NgwebEvaluationXrefCollection(ngMDdb, request.EvaluationId);
                                Logger.Info(m_LogWriter, "Finished loading persons for this request.");

                                Logger.Info(m_LogWriter, "Start exporting stub...");
                                // ExportEvaluationMessage catches its own exceptions and returns
                                // false, so a failed file write still reaches the status update
                                // below.
                                isProcessed = ExportEvaluationMessage(evalAppts, evalPersons, exportPath);
                                Logger.Info(m_LogWriter, "Finished exporting stub");

                                Logger.Info(m_LogWriter, "Start updating stub processed status...");
                                // "Y" marks a successful export and "F" a failed one. The date is
                                // stamped either way before saving under the service account. If a
                                // load above throws first, no status is saved for this request in
                                // this run.
                                request.StubProcessed = isProcessed ? "Y" : "F";
                                request.StubProcessedDate = DateTime.Now;
                                request.Save(ngMDdb, m_ServiceAccount);
                                Logger.Info(m_LogWriter, "Finished updating stub processed status...");

                                Logger.Info(m_LogWriter, "Finished processing eval request: " + request.EvaluationId);
                            }
                            catch (Exception ex)
                            {
                                // The error is both raised as an event and passed to
                                // HandleException, tagged with the request id.
                                FireEvent("Error processing evaluation request with Id : " + request.EvaluationId, enumQueueProcessorMessageType.Error);
                                HandleException(ex, "Error processing evaluation request with Id : " + request.EvaluationId);
                            }
                        }

                        Logger.Info(m_LogWriter, "<------------- End of Eval Appts ------------->");
                        Logger.Info(m_LogWriter, "<--------------------------------------------- End --------------------------------------------->");

                }
            }
            catch (Exception ex)
            {
                FireEvent("Error during E-mail Stub Process : " + Name, enumQueueProcessorMessageType.Error);
                HandleException(ex, "Error during E-mail Stub Process : " + Name);

                // The exception message replaces the empty string that signals success.
                result = ex.Message;
            }


            return result;
        }

        #endregion

        #region Methods

        /// <summary>
        /// Writes one XML file for an evaluation request and returns true once it is closed and the
        /// completion event has fired. The root holds StubType, the first applicant's header fields
        /// with an Appointments list, and a Dependents element with one Dependent for each
        /// dependent that has appointments. Any exception fires error events and returns false.
        /// </summary>
        private bool ExportEvaluationMessage(ApptEmailStubItemCollection appts, NgwebEvaluationXrefCollection persons, string exportPath)
        {
            bool result = true;

            try
            {
                bool dependentProcessed = false;
                // Starts empty, so with no applicant, or an applicant without appointments, the
                // blank branch below is taken.
                List<ApptEmailStubItem> relatedAppts = new List<ApptEmailStubItem>();

                //Applicant appts
                string[] Applicants = GetPersonIdList(persons, EvaluationPersonIndicators.Applicant);
                // Both lists follow the order of the persons collection and keep every matching
                // id, duplicates included.
                string[] Dependents = GetPersonIdList(persons, EvaluationPersonIndicators.Dependent);

                // A new GUID on every call gives each evaluation file its own name in the export
                // folder.
                string fileName = Guid.NewGuid().ToString() + ".xml";
                XmlTextWriter xmlWriter = new XmlTextWriter(Path.Combine(exportPath, fileName), Encoding.Default);
                xmlWriter.WriteStartElement("GaldaRelEmailStub");

                    xmlWriter.WriteElementString("StubType", EmailstubType.Eval.ToString());

                    // Only the first applicant id is used; any further applicants get no elements.
                    if (Applicants.Length > 0)
                        relatedAppts = ApptEmailStubItemCollection.FindByPersonId(Applicants[0], appts);

                    if (relatedAppts.Count > 0)
                    {
                        foreach(ApptEmailStubItem apptEmailStubItem in relatedAppts)
                        {
                            // Here the flag marks the applicant's first appointment. The header
                            // fields and the opening Appointments tag are written once, taking
                            // RequestId and AIN from that appointment. With two appointments, for
                            // example, RequestId, AIN, Name, NGId, SSN and OtherId appear once,
                            // followed by two Appointment elements.
                            if (!dependentProcessed)
                            {
                                xmlWriter.WriteElementString("RequestId", apptEmailStubItem.RequestId);
                                xmlWriter.WriteElementString("AIN", apptEmailStubItem.AIN);
                                WriteCommonFields(ref xmlWriter, apptEmailStubItem);
                                xmlWriter.WriteStartElement("Appointments");
                                dependentProcessed = true;
                            }

                            xmlWriter.WriteStartElement("Appointment");
                            xmlWriter.WriteElementString("Type", apptEmailStubItem.ApptType);
                            xmlWriter.WriteElementString("Location", apptEmailStubItem.Location);
                            xmlWriter.WriteElementString("DateTime", apptEmailStubItem.ApptDateTime);
                            xmlWriter.WriteEndElement();
                        }

                        //close the Eval appts element
                        xmlWriter.WriteEndElement();
                    }
                    else
                    {
                        //write the requestid, ain, and the rest are blank writes
                        WriteBlankFields(ref xmlWriter);
                    }

                    //Dependents appts
                    if(Dependents.Length > 0)
                    {
                        // Written whenever at least one dependent id exists, even if no dependent
                        // has appointments, in which case the element stays empty.
                        xmlWriter.WriteStartElement("Dependents");
                        
                        foreach(string personId in Dependents)
                        {
                            // start writing the dependents
                            dependentProcessed = false;
                            // The flag was just reset, so this dependent's Dependent and
                            // Appointments tags open on its first appointment.
                            List<ApptEmailStubItem> dependentAppts = ApptEmailStubItemCollection.FindByPersonId(personId, appts);

                            foreach (ApptEmailStubItem apptEmailStubItem in dependentAppts)
                            {
                                if (!dependentProcessed)
                                {
                                    xmlWriter.WriteStartElement("Dependent");
                                    WriteCommonFields(ref xmlWriter, apptEmailStubItem);
                                    xmlWriter.WriteStartElement("Appointments");
                                    dependentProcessed = true;
                                }

                                xmlWriter.WriteStartElement("Appointment");
                                xmlWriter.WriteElementString("Type", apptEmailStubItem.ApptType);
                                xmlWriter.WriteElementString("Location", apptEmailStubItem.Location);
                                xmlWriter.WriteElementString("DateTime", apptEmailStubItem.ApptDateTime);
                                xmlWriter.WriteEndElement();
                            }

                            // Only a dependent with at least one appointment opened Appointments
                            // and Dependent, so both are closed only then. A dependent with no
                            // appointments leaves nothing in the file.
                            if (dependentProcessed)
                            {
                                // close the Eval appts element
                                xmlWriter.WriteEndElement();
                                // close the dependent element
                                xmlWriter.WriteEndElement();
                            }
                        }

                        xmlWriter.WriteEndElement();
                    }


                // Closes the root; Close then flushes and releases the file.
                xmlWriter.WriteEndElement();
                xmlWriter.Close();
                
                Logger.Info(m_LogWriter, "Exporting file: " + fileName);
                
                // Reports success to listeners; the failure path sends the same event with false.
                FireTransCompleteEvent("Exporting Evaluation request", enumQueueProcessorMessageType.Info, 0, true, "Evaluation Appointments");
            }
            catch (Exception ex)
            {
                result = false;

                FireEvent("Error during E-mail Stub Process : " + Name, enumQueueProcessorMessageType.Error);
                HandleException(ex, "Error during E-mail Stub Process : " +  Name);

                FireTransCompleteEvent("Exporting Evaluation request", enumQueueProcessorMessageType.Info, 0, false, "Evaluation Appointments");
            }

            return result;
        }

        /// <summary>
        /// Writes the applicant header elements empty, with the same names and order as the filled
        /// branch, so the file keeps its shape when no applicant appointment is found. No
        /// Appointments element follows.
        /// </summary>
        private void WriteBlankFields(ref XmlTextWriter xmlWriter)
        {
            xmlWriter.WriteElementString("RequestId", string.Empty);
            xmlWriter.WriteElementString("AIN", string.Empty);
            xmlWriter.WriteElementString("Name", string.Empty);
            xmlWriter.WriteElementString("NGId", string.Empty);
            xmlWriter.WriteElementString("SSN", string.Empty);
            xmlWriter.WriteElementString("OtherId", string.Empty);
        }

        /// <summary>
        /// Writes the person fields shared by applicant and dependent blocks; the caller writes
        /// RequestId and AIN, and only for the applicant.
        /// </summary>
        private void WriteCommonFields(ref XmlTextWriter xmlWriter, ApptEmailStubItem itm)
        {
            xmlWriter.WriteElementString("Name", itm.Name);
            xmlWriter.WriteElementString("NGId", itm.NGID);
            xmlWriter.WriteElementString("SSN", itm.SSN);
            xmlWriter.WriteElementString("OtherId", itm.OtherID);
        }

        /// <summary>
        /// Returns the ids of persons whose indicator equals ind, in collection order, or an empty
        /// array when none match.
        /// </summary>
        private string[] GetPersonIdList(NgwebEvaluationXrefCollection col, EvaluationPersonIndicators ind)
        {
            List<string> result = new List<string>();

            foreach (NgwebEvaluationXref item in col)
            {
                if (item.EvaluationPersonIndicator == ind)
                    result.Add(item.PersonId);
            }

            return result.ToArray();
        }

        /// <summary>
        /// Writes one file per appointment item, each under a new GUID name and holding the text
        /// from ToXMLString. Any exception, such as the one WriteAllText raises for a folder that
        /// does not exist, goes back to the caller. Items after the failing one are then not
        /// written in this run.
        /// </summary>
        private void ExportMessage(ApptEmailStubItemCollection col, string exportPath)
        {
            try
            {
                string xml;
                string fileName; // Using GUID
                // write individual message per appt
                foreach (ApptEmailStubItem item in col)
                {
                    xml = item.ToXMLString();
                    fileName = Guid.NewGuid().ToString() + ".xml";

                    Logger.Info(m_LogWriter, "Exporting file: " + fileName);
                    // Logs only the XML length, so field values stay out of the worker log.
                    Logger.Info(m_LogWriter, "XML length: " + xml.Length);

                    // WriteAllText creates the file, or replaces one with the same name.
                    File.WriteAllText(Path.Combine(exportPath, fileName), xml);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        #endregion
    }

    #endregion

    #region JALNOTIAExportConfig

    /// <summary>
    /// Settings for the export processor; it adds nothing to the base settings.
    /// </summary>
    [Serializable]
    [GlobalizedDescriptionAttribute("ExportDesc", typeof(JALNOTIAExportConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedNameAttribute("ExportName", typeof(JALNOTIAExportConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedCategoryAttribute("Category", typeof(JALNOTIAExportConfig), "GalraNo.GaldaRel.Properties.Resources")]
    public class JALNOTIAExportConfig : QueueProcessorConfigClient
    {
        #region Constructors

        public JALNOTIAExportConfig() { }

        public JALNOTIAExportConfig(OdbcDataSource dsn, string instanceName) : base(dsn, Properties.Resources.ExportName, instanceName) { }

        #endregion

        #region Methods

        /// <summary>
        /// Applies only the base defaults.
        /// </summary>
        protected override void SetDefaultValues()
        {
            base.SetDefaultValues();
        }

        #endregion
    }

    #endregion

    #region JALNOTIAExport

    /// <summary>
    /// Export processor. Each run only opens a database connection, logs one line and disposes the
    /// connection; it writes no files.
    /// </summary>
    [GlobalizedNameAttribute("ExportName", typeof(JALNOTIAExportConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [QueueProcessorConfigClassAttribute(typeof(JALNOTIAExportConfig))]
    [GlobalizedCategoryAttribute("Category", typeof(JALNOTIAExportConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedDescriptionAttribute("ExportDesc", typeof(JALNOTIAExportConfig), "GalraNo.GaldaRel.Properties.Resources")]
    public class JALNOTIAExport : QueueProcessorBase<JALNOTIAExportConfig>
    {
        #region Constructors

        public JALNOTIAExport(OdbcDataSource dsn, string instanceName)  : base(dsn, new JALNOTIAExportConfig(dsn, instanceName), Properties.Resources.ExportName) { }
        
        #endregion

        #region Base Implementations

        protected override string HandleMessageProcessing()
        {
            string result = string.Empty;

            try
            {
                using (ClientDatabaseConnection ngMDdb = GetDBConnection())
                {
                    Logger.Info(m_LogWriter, "Exporting Now");
                }
            }
            catch ( Exception ex)
            {
                // A failure, for example in opening the connection, is logged and its message
                // returned; on success the result is empty.
                HandleException(ex, "HandleMessageProcessing");
                result = ex.Message;
            }

            return result;
        }

        #endregion
    }

    #endregion

    #region JALNOTIAImportConfig

    /// <summary>
    /// Settings for the import processor; it adds an archived-messages folder to the base settings.
    /// </summary>
    [GlobalizedCategoryAttribute("Category", typeof(JALNOTIAImportConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedNameAttribute("ImportName", typeof(JALNOTIAImportConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedDescriptionAttribute("ImportDesc", typeof(JALNOTIAImportConfig), "GalraNo.GaldaRel.Properties.Resources")]
    public class JALNOTIAImportConfig : QueueProcessorConfigClient
    {
        #region Local Variables

        private string m_ArchivedMessagesFolder;

        #endregion

        #region Constructors

        public JALNOTIAImportConfig() { }

        public JALNOTIAImportConfig(OdbcDataSource dsn, string instanceName) : base(dsn, Properties.Resources.ImportName, instanceName) { }

        #endregion

        #region Methods

        protected override void SetDefaultValues()
        {
            base.SetDefaultValues();
            // The default is a relative folder name, not a full path like the email stub default.
            m_ArchivedMessagesFolder = "ArchivedMessages";
        }

        #endregion

        #region Properties

        [Category("Folders")]
        [Editor(typeof(UIFolderNameEditor), typeof(UITypeEditor))]
        [Browsable(true)]
        [Description("Select folder where archived messages are being written")]
        public string ArchivedMessageFolder
        {
            set { m_ArchivedMessagesFolder = value; }
            get { return m_ArchivedMessagesFolder; }
        }

        #endregion

        #region Base Implementations

        /// <summary>
        /// Saving and reading agree by case folding. Save stores the key "Archived Messages
        /// Folder", which becomes "ARCHIVED MESSAGES FOLDER" after upper-casing here, so a saved
        /// value is read back into m_ArchivedMessagesFolder.
        /// </summary>
        protected override bool SetValue(string FldName, string val)
        {
            bool result = true;

            try
            {
                switch (FldName.Trim().ToUpper())
                {
                    case "ARCHIVED MESSAGES FOLDER":
                        m_ArchivedMessagesFolder = val.Trim();
                        break;
                    default:
                        result = base.SetValue(FldName, val);
                        break;
                }
            }
            catch (Exception ex)
            {
                // Handled the same way as in the email stub config: logged without a GUI, echoed
                // to the console, result unchanged.
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, LogTargetName);
                Console.WriteLine(UtilityFunctions.RecursiveExceptionMessage(ex));
            }

            return result;
        }

        /// <summary>
        /// Same order as the email stub Save: base settings first, then the folder setting in a
        /// transaction that completes only when both succeed.
        /// </summary>
        public override bool Save(ref ClientDatabaseConnection cdb)
        {
            bool result = true;

            try
            {
                result = base.Save(ref cdb);

                using (TransactionalBlock trnsActn = new TransactionalBlock(cdb))
                {
                    if (result)
                        result = SaveSetting(ref cdb, "Archived Messages Folder", m_ArchivedMessagesFolder.ToString());

                    if (result)
                        trnsActn.Complete();
                    else
                        trnsActn.Abort();
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
                // As in the email stub config, an exception is reported as a failed save.
                result = false;
            }

            return result;
        }

        #endregion
    }
    #endregion
}
