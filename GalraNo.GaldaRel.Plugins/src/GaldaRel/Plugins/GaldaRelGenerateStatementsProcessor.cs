/*
 * Turns stored statements into portal export messages. HandleMessageProcessing loads statements
 * within the configured SkipOlderThanDays, finds the guarantor's patients and the stored image,
 * and writes that image to a temporary zip. ExtractZippedFiles unpacks the zip, and the first .sav
 * file is read as an NGWebStatement. The statement is exported only when its person is found and
 * holds a grant for the practice. It is then serialized to XML as a STATEMENT2 message and
 * gathered into bulk export messages. Each statement is deleted whether it succeeds or fails;
 * errors trigger SendErrorNotification, and temporary files are removed after every statement.
 */
using System;
using System.IO;

using System.Collections.Generic;
using ICSharpCode.SharpZipLib.Zip;
using GalraNo.Core.Logging;
using GalraNo.Core.ExceptionHandling;

using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Statements;
using GalraNo.GaldaRel.Patient;
using GalraNo.GaldaRel.Attributes;

namespace GalraNo.GaldaRel.Plugins
{
    [GlobalizedDescriptionAttribute("DescriptionStatementGeneration", typeof(NextMDSGenerateStatementsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedCategoryAttribute("CategoryGaldaRel", typeof(NextMDSGenerateStatementsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [LegacyGlobalizedNameAttribute("LegacyNameGenerateStatements", typeof(NextMDSGenerateStatementsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedNameAttribute("NameGenerateStatements", typeof(NextMDSGenerateStatementsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [QueueProcessorMinDBVersionAttribute]
    [QueueProcessorConfigClassAttribute(typeof(NextMDSGenerateStatementsConfig))]
    public class GaldaRelGenerateStatementsProcessor : QueueProcessorBase<NextMDSGenerateStatementsConfig>
    {
        /// <summary>
        /// Transaction type passed to every FireTransCompleteEvent call, for success and failure
        /// alike.
        /// </summary>
        private const string MSG_TYPE = "STATEMENTS";

        /// <summary>
        /// Constructor
        /// </summary>
        public GaldaRelGenerateStatementsProcessor(OdbcDataSource dsn, string instanceName)
            : base(dsn, new NextMDSGenerateStatementsConfig(dsn, instanceName))
        {
            Logger.Trace("GaldaRelGenerateStatementsProcessor: Object created");
        }

        /// <summary>
        /// HandleMessageProcessing
        /// </summary>        
        protected override string HandleMessageProcessing()
        {
            // The method returns an empty string when no failure was recorded, otherwise the
            // message of the last exception caught per statement or at the top level. Errors
            // caught by the inner try while building a statement do not change result.
            long startTime = 0;
            string result = string.Empty;
            Logger.Trace("GaldaRelGenerateStatementsProcessor: In HandleMessageProcessing()");

            // Collects finished export messages across statements; it is flushed in batches inside
            // the loop and once more after it.
            GaldaRelExportMessageCollection msgCollection = new GaldaRelExportMessageCollection();

            try
            {
                using (ClientDatabaseConnection cdb = GetDBConnection())
                {                    
                    FireEvent("Beginning Bulk Statement Export", enumQueueProcessorMessageType.Event);                    

                    Logger.Trace("GaldaRelGenerateStatementsProcessor: In HandleMessageProcessing() before initializing connection");
                    // SkipOlderThanDays is stored as text: a null value converts to 0, while
                    // non-numeric text throws FormatException, which the top-level catch turns
                    // into the run's result before any statement is processed.
                    int daysOld = Convert.ToInt32(Config.SkipOlderThanDays);
                    

                    GaldaRelStatementsCollection statements = new GaldaRelStatementsCollection(cdb, daysOld);                    
                    Logger.Trace("GaldaRelGenerateStatementsProcessor: In HandleMessageProcessing(), Connection opened, starting create statements");
                    
                    // Statement Processing

                    foreach (GaldaRelStatement statement in statements)
                    {
                        try
                        {
                            // Environment.TickCount counts milliseconds, so the difference later
                            // passed to FireTransCompleteEvent is the statement's processing time;
                            // a start of 1000000 and an end of 1000250 report 250.
                            startTime = Environment.TickCount;

                            GalraNo.GaldaRel.Practice.GaldaRelPatientCollection patients = new GalraNo.GaldaRel.Practice.GaldaRelPatientCollection(cdb, statement.GuarantorId);
                            // The patient and image checks sit outside the inner try, so their
                            // exceptions go to the per-statement catch below, which deletes the
                            // statement and reports the transaction as failed.
                            if (patients.Count == 0)
                            {
                                Logger.Trace("GaldaRelGenerateStatementsProcessor: In HandleMessageProcessing(), Error - Can not extract patient data");
                                SendErrorNotification(cdb, @"Can not extract patient data");
                                throw new Exception("Can not extract patient data");
                            }

                            EMRImageCollection statementImageCol = new EMRImageCollection(cdb, statement.ImageId);
                            if (statementImageCol.Count == 0)
                            {
                                Logger.Trace("GaldaRelGenerateStatementsProcessor: In HandleMessageProcessing(), Error - Can not extract statement image data");
                                SendErrorNotification(cdb, "Can not extract statement image data");
                                throw new Exception("Can not extract statement image data");
                            }

                            GaldaRelExportMessage exportMessageStatement = new GaldaRelExportMessage();

                            // Temporary paths are keyed by ImageId: an ImageId of X gives X.zip
                            // and a folder X under the system temp path.
                            string zippedFileName = Path.Combine(Path.GetTempPath(), statement.ImageId + @".zip");
                            string extractDir = Path.Combine(Path.GetTempPath(), statement.ImageId);                            

                            // When the guarantor has several patients, only the first one's Id is
                            // used.
                            statement.PinGUID = patients[0].Id; // store pin guid
                            try
                            {
                                if(!Directory.Exists(extractDir))
                                {
                                    Directory.CreateDirectory(extractDir);                                    
                                }

                                // Only the first image record's bytes are written out and unpacked
                                // as a zip archive.
                                File.WriteAllBytes(zippedFileName, statementImageCol[0].FileData);
                                // ExtractZippedFiles handles its own errors and does not rethrow,
                                // so a bad archive shows up here only as a folder without .sav
                                // files, which the check below catches.
                                ExtractZippedFiles(zippedFileName, extractDir);
                                // When several .sav files are extracted, only the first one
                                // returned is read.
                                string[] files = Directory.GetFiles(extractDir, @"*.sav");
                                if (files.GetLength(0) == 0)
                                {
                                    SendErrorNotification(cdb, "Can not extract zip file");
                                    throw new Exception("Can not extract zip file");
                                }
                                
                                Logger.Trace("GaldaRelGenerateStatementsProcessor: In HandleMessageProcessing(), Creating 'STATEMENT2' message type");                                
                                NGWebStatement xmlStatement = new NGWebStatement(File.ReadAllText(files[0]), cdb);
                                xmlStatement.NXPracticeId = statement.NXPracticeGUID; // pipe instance databases might not have associated NXPracticeId
                                // check if statement owner is enrolled
                                NGWebPersonCollection personCol = new NGWebPersonCollection(cdb, xmlStatement.PersonId, true);

                                // A person lookup with no result makes the statement fail; the
                                // catch below then deletes it, so it is not exported.
                                if (personCol.Count == 0)
                                {
                                    Logger.Trace("GaldaRelGenerateStatementsProcessor: In HandleMessageProcessing(), Error - Patient is not enrolled in patient portal");
                                    throw new Exception("Patient not enrolled in patient portal");
                                }
                                // Grants are looked up for the statement's practice under two
                                // grant ids, the second only when the first yields none; with
                                // neither, the statement fails.
                                NGWebGrantsCollection grants = new NGWebGrantsCollection(cdb, personCol[0], xmlStatement.NXPracticeId, @"2704CE84-C8A7-42E8-9E59-88391CFB9795");
                                if (grants.Count <= 0) // try to find grants with legacy grantId
                                {
                                    grants = new NGWebGrantsCollection(cdb, personCol[0], xmlStatement.NXPracticeId, @"B9C35BC2-580E-4784-94AB-5F634FD7DFFC");
                                }
                                if (grants.Count <= 0)
                                {
                                    string msg = string.Format(@"Statement owner is not enrolled. person_id='{0}', image_id='{1}'", xmlStatement.PersonId, statement.ImageId);
                                    Logger.Trace(msg);
                                    throw new Exception(msg);
                                }

                                xmlStatement.PaperStatementFlag = statement.PaperStatementFlag;

                                // The file name is built from the message's own Id, so an Id of
                                // abc gives abc.xml.
                                exportMessageStatement.Type = @"STATEMENT2";
                                exportMessageStatement.NXPracticeGUID = statement.NXPracticeGUID;
                                exportMessageStatement.Message = SerializationUtility.ToXml(xmlStatement);
                                exportMessageStatement.FileName = exportMessageStatement.Id + @".xml";

                                Logger.Trace("GaldaRelGenerateStatementsProcessor: In HandleMessageProcessing(), Statement succesfully created");
                            }
                            catch (Exception ex)
                            {
                                // Any failure from file handling to serialization ends here: an
                                // error notification is sent, the statement is deleted and
                                // exportMessageStatement is nulled, so nothing is queued for it.
                                Logger.Trace("GaldaRelGenerateStatementsProcessor: In HandleMessageProcessing(), Error - Failed initialize statement:\r\n" + ex.Message);
                                SendErrorNotification(cdb, UtilityFunctions.RecursiveExceptionMessage(ex));
                                statement.Delete(cdb);
                                exportMessageStatement = null;
                                ExceptionHandler.ShowGUI = false;
                                ExceptionHandler.HandleException(ex, m_LogName);
                                exportMessageStatement = null;
                            }
                            finally
                            {
                                // Runs on success and failure, so each statement's temporary zip
                                // and extracted folder are removed before the next statement;
                                // Directory.Delete with true also removes the files inside.
                                if (File.Exists(zippedFileName))
                                    File.Delete(zippedFileName);
                                if (Directory.Exists(extractDir))
                                    Directory.Delete(extractDir, true);
                            }
                            // A non-null message means the inner try completed; the statement is
                            // deleted as soon as its message joins the batch.
                            if (exportMessageStatement != null)
                            {
                                statement.Delete(cdb);
                                msgCollection.Add(exportMessageStatement);

                                // A batch is saved once it exceeds 30 messages, so each bulk
                                // message saved inside the loop holds 31. With 70 good statements,
                                // two batches of 31 are saved here and the last 8 after the loop.
                                if (msgCollection.Count > 30)
                                {
                                    GaldaRelBulkExportMessage message = new GaldaRelBulkExportMessage(msgCollection);
                                    message.Save(cdb, m_ServiceAccount);
                                    message = null;

                                    msgCollection.Clear();
                                }
                            }

                            // Reported as a success whenever no exception reached the
                            // per-statement catch.
                            FireTransCompleteEvent("Statement Generated", enumQueueProcessorMessageType.Unknown, Environment.TickCount - startTime, true, MSG_TYPE);
                            Logger.Trace("GaldaRelGenerateStatementsProcessor: In HandleMessageProcessing(), Statement Generated");
                        }
                        catch (Exception exInside)
                        {
                            // Failures from the patient or image checks, or from saving a batch,
                            // end here. The statement is deleted, result is set, a failed
                            // transaction is reported, and the loop goes on with the next
                            // statement.
                            statement.Delete(cdb);
                            result = UtilityFunctions.RecursiveExceptionMessage(exInside);
                            SendErrorNotification(cdb, result);

                            Logger.Trace("GaldaRelGenerateStatementsProcessor: In HandleMessageProcessing(), Error - Failed initialize statement in second catch block:\r\n" + result);
                            FireTransCompleteEvent("Statement Generated", enumQueueProcessorMessageType.Unknown, Environment.TickCount - startTime, false, MSG_TYPE);
                            ExceptionHandler.ShowGUI = false;
                            ExceptionHandler.HandleException(exInside, m_LogName);
                            // statement exception. report and continue
                        }
                    }

                    Logger.Trace("GaldaRelGenerateStatementsProcessor: In HandleMessageProcessing(), Saving GaldaRelBulkExportMessage ");

                    // save the MSGS generated by this export.
                    if (msgCollection.Count > 0)
                    {
                        // Saves the messages left after the last in-loop flush, using the same
                        // connection and service account as the in-loop batches.
                        GaldaRelBulkExportMessage message = new GaldaRelBulkExportMessage(msgCollection);
                        message.Save(cdb, m_ServiceAccount);
                        message = null;
                    }
                }
            }
            catch (Exception exTop)
            {
                // Catches failures outside any single statement, such as opening the connection,
                // parsing the day count, loading statements or the final save.
                result = UtilityFunctions.RecursiveExceptionMessage(exTop);
                Logger.Trace("GaldaRelGenerateStatementsProcessor: In HandleMessageProcessing(), Error - Failed initialize statement in last catch block:\r\n" + result);

                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exTop, m_LogName);
            }
            return result;
        }
        
        /// <summary>
        /// Unpacks every file entry of the zip into extractDir. Folder paths are flattened with
        /// Path.GetFileName, so two entries with the same file name in different folders overwrite
        /// each other. Contents are read through a StreamReader and written back with WriteAllText,
        /// so entries are handled as text. Any exception, including a missing zip, goes to
        /// ExceptionHandler and is not rethrown, and the returned string is empty in every case.
        /// </summary>
        public static string ExtractZippedFiles(string zipPath, string extractDir)
        {
            string res = "";
            try
            {
                if(!File.Exists(zipPath))
                    throw new Exception("Zip File : " + zipPath + " Does not exist!");
                using (ZipFile zf = new ZipFile(zipPath))
                {
                    zf.Password = "";
                    foreach (ZipEntry ze in zf)
                    {
                        if (!ze.IsFile)
                        {
                            continue; // Ignore directories
                        }

                        using (StreamReader r = new StreamReader(zf.GetInputStream(ze)))
                        {
                            string extractsText = r.ReadToEnd();
                            File.WriteAllText(Path.Combine(extractDir, Path.GetFileName(ze.Name)), extractsText);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }

            return res;
        }

        /// <summary>
        /// Builds one email notification around errMsg and sends it only when
        /// EnableEmailNotification is on. Any exception while building or sending is logged to
        /// m_LogWriter and swallowed, so a notification failure does not interrupt statement
        /// processing.
        /// </summary>
        private void SendErrorNotification(ClientDatabaseConnection cdb, string errMsg)
        {
            try
            {
                List<EmailNotification> notifications = new List<EmailNotification>();
                var objNotification = new EmailNotification { MessageID = Guid.Empty.ToString() };

                // Construct the notification to be emailed
                objNotification.Subject = "Error processing Recalls on server: " + Environment.MachineName;
                objNotification.ErrorMessage = "Error processing Recalls: " + errMsg;
                // The date is today's UTC date as a short date string in the current culture.
                objNotification.MessageDate = DateTime.UtcNow.ToShortDateString();

                // Add the notification to the list of notification
                notifications.Add(objNotification);

                if (Config.EnableEmailNotification)
                {
                    SendEmailMessage(cdb, notifications);
                }
            }
            catch (Exception ex)
            {
                Logger.Error(m_LogWriter, "Error Sending notification email from Statement generation processor: " + UtilityFunctions.RecursiveExceptionMessage(ex));
            }
        }
        
    }
} //namespace GalraNo.GaldaRel.Plugins
