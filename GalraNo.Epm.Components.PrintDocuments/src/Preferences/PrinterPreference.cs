/*
 * Reads, applies, saves and deletes per-document-type printer preferences held in
 * printer_preference_detail. Rows are keyed by enterprise, practice, document type, specific
 * document id and preference type, and "U" rows are also keyed by station and user. GetByID loads
 * rows through the ng_get_printer_preferences procedure and looks for a print queue whose name
 * matches. When a matching row has no stored ticket, it builds one through PrintTicketBridge from
 * the row's paper size, source, orientation and copy columns and may save it back. It then
 * validates the ticket against the queue, commits it and publishes the queue and ticket on
 * ActivePrinter. SavePrintingPreferences tries an UPDATE first and falls back to an INSERT, and
 * the static Misc property must be assigned before any of these methods runs.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing.Printing;
using System.IO;
using System.Runtime.Serialization;
using System.Text;
using System.Windows.Forms;
using System.Xml;
using GalraNo.Data;
using GalraNo.Epm.Components.Misc;
using System.Printing;

namespace GalraNo.Epm.Components.PrintDocuments.Preferences
{
    /// <summary>
    /// Static data-access helpers for printer preferences. Enterprise, practice, user and error
    /// display all come from the static Misc property, not from method arguments.
    /// </summary>
    public class PrinterPreferences
    {
       public static List<PrinterPreference> GetAll(string sPracticeId, string sEnterpriseId, string sUserId, string sType)
        {
            // Rows are read in the order the query returns them; nothing here sorts or removes
            // duplicates.
            List<PrinterPreference> printerPreferences = new List<PrinterPreference>();

            string stationId = "";
            PrinterPreference printerPreference = null;
            // StationID is the same key SavePrintingPreferences writes for "U" rows, so rows saved
            // from this station are found again here.
            stationId = StationID();
            List<SmartParam> arrSqlParams = new List<SmartParam>();
            arrSqlParams.Add(new SmartParam("@EnterpriseID", Misc.EnterpriseID, ParameterDirection.Input));
            arrSqlParams.Add(new SmartParam("@PracticeID", Misc.PracticeID, ParameterDirection.Input));
            arrSqlParams.Add(new SmartParam("@StationID", stationId, ParameterDirection.Input));
            arrSqlParams.Add(new SmartParam("@UserID", Misc.User, ParameterDirection.Input));
            StringBuilder strSQL = new StringBuilder();
            strSQL.Append("select ");
            strSQL.Append("pm.doc_type_id, pd.printer_name, pd.ng_print_ticket, pd.specific_document_id ");
            strSQL.Append("from printer_preference_mstr pm inner join printer_preference_detail pd on pm.doc_type_id = pd.doc_type_id ");
            strSQL.Append("where pd.enterprise_id=@EnterpriseID and pd.practice_id=@PracticeID and ");
            // "P" adds only the preference type to the filter, so practice-wide rows match
            // regardless of station or user. "U" also narrows to the current station and user.
            if (sType == "P")
            {
                strSQL.Append(" pd.preference_type='P'");
            }
            else if (sType == "U")
            {
                strSQL.Append("pd.station_id=@StationID and pd.user_id=@UserID and pd.preference_type='U'");
            }
            // The database client is disposed in the finally block even when opening or reading
            // the reader throws.
            DatabaseClient dbClient = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance);
            try
            {
                using (var smartReader = new GalraNo.Data.SmartDataReader(strSQL.ToString(), dbClient, arrSqlParams.ToArray()))
                {
                    while (smartReader.Read())
                    {
                        printerPreference = new PrinterPreference();
                        // Null columns become empty strings rather than null, so callers can
                        // compare the text fields without null checks.
                        printerPreference.DocTypeID = !smartReader["doc_type_id"].IsNull ? smartReader["doc_type_id"].GetValue().ToString() : "";
                        printerPreference.SpecificDocumentID = !smartReader["specific_document_id"].IsNull ? smartReader["specific_document_id"].GetValue().ToString() : "";
                        printerPreference.PrinterName = !smartReader["printer_name"].IsNull ? smartReader["printer_name"].GetValue().ToString() : "";
                        // A null ticket column passes an empty string to DeSerializeObject. What
                        // comes back for that case is decided by Serializer.
                        printerPreference.NGPrintTicket = Serializer.DeSerializeObject(!smartReader["ng_print_ticket"].IsNull ? smartReader["ng_print_ticket"].GetValue().ToString() : "");
                        // PreferenceType is copied from the sType argument rather than read from
                        // the row, so every item in one result carries the same type.
                        printerPreference.PreferenceType = sType;
                        printerPreferences.Add(printerPreference);
                    }
                }
            }
            catch (Exception ex)
            {
                // Errors are shown through MMErrorMsg and not rethrown, so the caller receives the
                // rows read before the failure, or an empty list.
                Misc.MMErrorMsg(ex, "", "");
            }
            finally
            {
                dbClient.Dispose();
            }

            return printerPreferences;
        }

       /// <summary>
       /// Rows come from ng_get_printer_preferences in the procedure's order. The first row whose
       /// printer name equals a queue's FullName is applied, and all later rows are skipped. When
       /// no row matches, ActivePrinter is reset with an empty name.
       /// </summary>
       public static void GetByID(int DocumentId, string SpecificDocId = "")
        {
            string stationId = string.Empty;

            bool bPrinterExists = false;
            string sPrinterName = "";
            System.Printing.PrintTicket pt = null;
            string strPtTicket = "";
            string DocTypeID = "";

            // With no installed printers and silent mode off, this returns without touching
            // ActivePrinter. In silent mode the lookup goes ahead even with no printers.
            if ((PrinterSettings.InstalledPrinters.Count < 1) && (!Misc.SilentMode))
            {
                return;
            }

            stationId = StationID();
            List<SmartParam> arrSqlParams = new List<SmartParam>();
            arrSqlParams.Add(new SmartParam("EnterpriseID", Misc.EnterpriseID, ParameterDirection.Input));
            arrSqlParams.Add(new SmartParam("PracticeID", Misc.PracticeID, ParameterDirection.Input));
            arrSqlParams.Add(new SmartParam("DocumentID", DocumentId.ToString(), ParameterDirection.Input));
            arrSqlParams.Add(new SmartParam("StationID", stationId, ParameterDirection.Input));
            arrSqlParams.Add(new SmartParam("UserID", Misc.User, ParameterDirection.Input));
            // A null or empty SpecificDocId is sent as DBNull, so the procedure receives SQL NULL
            // instead of an empty string.
            if (string.IsNullOrEmpty(SpecificDocId))
            {
                arrSqlParams.Add(new SmartParam("SpecificDocumentID", DBNull.Value, ParameterDirection.Input));
            }
            else
            {
                arrSqlParams.Add(new SmartParam("SpecificDocumentID", SpecificDocId, ParameterDirection.Input));
            }

            PrintServer printServer = null;
            LocalPrintServer localPrintServer = null;
            PrintQueueCollection lpQueues = null;

            GalraNo.Data.DatabaseClient dbClient = new GalraNo.Data.DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance);
            try
            {
                using (var smartReader = new GalraNo.Data.SmartDataReader("ng_get_printer_preferences", dbClient, arrSqlParams.ToArray()))
                {
                    while (smartReader.Read())
                    {
                        // DocTypeID is kept outside the queue loop because the comparison with
                        // DocumentId below needs the value of the current row.
                        DocTypeID = !smartReader["doc_type_id"].IsNull ? smartReader["doc_type_id"].GetValue().ToString() : ""; ;
                        sPrinterName = (!smartReader["printer_name"].IsNull ? smartReader["printer_name"].GetValue().ToString() : "");

                        // A name starting with two backslashes is looked up on its server. IndexOf
                        // from position 3 finds the slash that ends the server part, so "\\srv\Q1"
                        // gives server "\\srv". Other names are looked up on the local print
                        // server.
                        if (sPrinterName.StartsWith(@"\\"))
                        {
                            printServer = new PrintServer(sPrinterName.Substring(0, sPrinterName.IndexOf(@"\", 3)));
                            lpQueues = printServer.GetPrintQueues();
                        }
                        else
                        {
                            localPrintServer = new LocalPrintServer();
                            lpQueues = localPrintServer.GetPrintQueues();
                        }

                        // pt is cleared for each row so a ticket from a previous row can't be
                        // applied to this row's printer.
                        pt = null;
                        strPtTicket = !smartReader["ng_print_ticket"].IsNull ? smartReader["ng_print_ticket"].GetValue().ToString() : ""; ;
                        if (!string.IsNullOrEmpty(strPtTicket))
                        {
                            // Only a non-empty stored ticket is deserialized here. An empty one
                            // leaves pt null, which sends the matching queue down the rebuild path
                            // below.
                            pt = Serializer.DeSerializeObject(strPtTicket);
                        }

                        foreach (System.Printing.PrintQueue printQueue in lpQueues)
                        {
                            // FullName includes the server prefix for network queues, so stored
                            // names must be in the same "\\server\queue" form to match.
                            if (printQueue.FullName == sPrinterName)
                            {
                                try
                                {
                                    // No stored ticket, so a preference object is filled from the
                                    // row's separate paper size, paper source, orientation,
                                    // copy-count and type columns. PrintTicketBridge turns it into
                                    // a base64 ticket, which is then deserialized.
                                    if (pt == null)
                                    {
                                        PrinterPreference printerPreference = new PrinterPreference();
                                        printerPreference.PrinterName = sPrinterName;
                                        printerPreference.DocTypeID = DocTypeID;
                                        printerPreference.SpecificDocumentID = (!smartReader["specific_document_id"].IsNull ? smartReader["specific_document_id"].Value.ToString() : "");
                                        printerPreference.PaperSize = !smartReader["paper_size"].IsNull ? smartReader["paper_size"].Value.ToString() : "";
                                        printerPreference.PaperSource = !smartReader["paper_source"].IsNull ? smartReader["paper_source"].Value.ToString() : "";
                                        printerPreference.Orientation = !smartReader["Orientation"].IsNull ? smartReader["Orientation"].Value.ToString() : "";
                                        printerPreference.NumberOfCopies = !smartReader["number_of_copies"].IsNull ? smartReader["number_of_copies"].Value.ToString() : "";
                                        printerPreference.PreferenceType = !smartReader["preference_type"].IsNull ? smartReader["preference_type"].Value.ToString() : "";
                                        PrintTicketBridge objBridge = new PrintTicketBridge();
                                        string printTicket = objBridge.CreatePrintTicket(printerPreference);
                                        printerPreference.NGPrintTicket = Serializer.DeSerializeObject(printTicket);

                                        // The rebuilt ticket is saved only when the row belongs to
                                        // the requested document type or has doc type "0". For
                                        // example, DocumentId 12 saves for row "12" or "0" but not
                                        // for row "7". The save reuses the row's preference type,
                                        // so it targets the same scope the row came from.
                                        if (DocumentId.ToString() == DocTypeID || DocTypeID == "0")
                                        {
                                            PrinterPreferences.SavePrintingPreferences(printerPreference);
                                        }
                                        // From here on the rebuilt ticket is used exactly like one
                                        // read from the database.
                                        pt = printerPreference.NGPrintTicket;
                                    }
                                    // A null delta makes MergeAndValidatePrintTicket validate pt
                                    // alone against the queue's capabilities. The validated result
                                    // becomes the queue's user ticket, and Commit writes it to the
                                    // queue.
                                    System.Printing.ValidationResult result = printQueue.MergeAndValidatePrintTicket(pt, null);
                                    printQueue.UserPrintTicket = result.ValidatedPrintTicket;
                                    printQueue.Commit();
                                    // ActivePrinter receives the queue and the committed ticket,
                                    // which is how the chosen settings reach later printing code.
                                    ActivePrinter.NGPrintQueue = printQueue;
                                    ActivePrinter.NGPrintTicket = printQueue.UserPrintTicket;
                                }
                                catch (Exception ex)
                                {
                                    Misc.MMErrorMsgAndReRaise(ex);
                                }
                                // bPrinterExists is set only after the try block, so it records
                                // that a matching queue was found and processed.
                                bPrinterExists = true;
                                break;
                            }
                        }
                        // Ends the row loop after the first applied printer, so a match in an
                        // earlier row takes priority over later ones.
                        if (bPrinterExists)
                        {
                            break;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Misc.MMErrorMsgAndReRaise(ex);
            }
            finally
            {
                // Disposes whichever remote and local print server objects the two variables hold
                // when the method leaves.
                if (printServer != null)
                {
                    printServer.Dispose();
                }
                if (localPrintServer != null)
                {
                    localPrintServer.Dispose();
                }
            }
            // Also reached when the procedure returned no rows, so ActivePrinter is then reset
            // with an empty printer name.
            if (!bPrinterExists)
            {
                ActivePrinter.InitActivePrinter("");
            }
        }
        /// <summary>
        /// Collects all printer preferences for a document type.
        /// </summary>
        /// <param name="DocumentId"></param>
        /// <returns></returns>
        public static List<PrinterPreference> GetPrinterPrefsForDocType(short DocumentId)
        {
            // Each row becomes a preference with only the ticket, printer name and specific
            // document id filled. DocTypeID and PreferenceType keep their defaults. Unlike
            // GetByID, no SpecificDocumentID parameter is sent to the procedure.
            List<PrinterPreference> lstPtrForDocId = new List<PrinterPreference>();

            string stationId = string.Empty;

            // Returns an empty list when no printers are installed and silent mode is off, the
            // same guard GetByID uses.
            if ((PrinterSettings.InstalledPrinters.Count < 1) & (!Misc.SilentMode))
            {
                return lstPtrForDocId;
            }

            stationId = StationID();
            List<SmartParam> arrSqlParams = new List<SmartParam>();
            arrSqlParams.Add(new SmartParam("EnterpriseID", Misc.EnterpriseID, ParameterDirection.Input));
            arrSqlParams.Add(new SmartParam("PracticeID", Misc.PracticeID, ParameterDirection.Input));
            // The short document id is sent as text, matching the way GetByID passes its int id.
            arrSqlParams.Add(new SmartParam("DocumentID", DocumentId.ToString(), ParameterDirection.Input));
            arrSqlParams.Add(new SmartParam("StationID", stationId, ParameterDirection.Input));
            arrSqlParams.Add(new SmartParam("UserID", Misc.User, ParameterDirection.Input));

            GalraNo.Data.DatabaseClient dbClient = new GalraNo.Data.DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance);
            try
            {
                using (var smartReader = new GalraNo.Data.SmartDataReader("ng_get_printer_preferences", dbClient, arrSqlParams.ToArray()))
                {
                    while (smartReader.Read())
                    {
                        PrinterPreference printerPreference = new PrinterPreference();

                        printerPreference.NGPrintTicket = Serializer.DeSerializeObject(!smartReader["ng_print_ticket"].IsNull ? smartReader["ng_print_ticket"].GetValue().ToString() : "");

                        printerPreference.PrinterName = smartReader["printer_name"].GetString();
                        printerPreference.SpecificDocumentID = smartReader["specific_document_id"].GetString();

                        // All rows returned by the procedure are kept, including ones for other
                        // printers or specific documents.
                        lstPtrForDocId.Add(printerPreference);

                    }
                }
            }
            catch (Exception ex)
            {
                // Failures are shown and swallowed, so the caller gets the rows read before the
                // error.
                Misc.MMErrorMsg(ex, "", "");
            }
            finally
            {
                dbClient.Dispose();
            }
            return lstPtrForDocId;
        }
        /// <summary>
        /// Upsert of one preference. It updates the ticket and printer name of the matching row,
        /// and inserts a new row when no row changed. The flag ActivePrinter.PrinterSettingsDirty
        /// is cleared at the end whether or not the save succeeded, because errors are swallowed by
        /// the catch.
        /// </summary>
        public static void SavePrintingPreferences(PrinterPreference _PrinterPreference)
        {
            string stationId = "";
            string sPtTicket = "";
            stationId = StationID();
            // Writes into the argument itself, so after the call the caller's object carries the
            // standard document guid instead of an empty id.
            if (string.IsNullOrEmpty(_PrinterPreference.SpecificDocumentID))
            {
                _PrinterPreference.SpecificDocumentID = ActivePrinter.StandardDocumentGuid;
            }
            List<SmartParam> arrSqlParams = new List<SmartParam>();
            arrSqlParams.Add(new SmartParam("@EnterpriseID", Misc.EnterpriseID, ParameterDirection.Input));
            arrSqlParams.Add(new SmartParam("@PracticeID", Misc.PracticeID, ParameterDirection.Input));
            arrSqlParams.Add(new SmartParam("@StationID", stationId, ParameterDirection.Input));
            arrSqlParams.Add(new SmartParam("@UserID", Misc.User, ParameterDirection.Input));
            // The ticket is serialized once and the same string is used for both the UPDATE and
            // the INSERT.
            sPtTicket = Serializer.SerializeObject(_PrinterPreference.NGPrintTicket);
            arrSqlParams.Add(new SmartParam("@NGPrintTicket", sPtTicket, ParameterDirection.Input));
            arrSqlParams.Add(new SmartParam("@PrinterName", _PrinterPreference.PrinterName, ParameterDirection.Input));
            arrSqlParams.Add(new SmartParam("@PreferenceType", _PrinterPreference.PreferenceType, ParameterDirection.Input));
            arrSqlParams.Add(new SmartParam("@SpecificDocumentID", _PrinterPreference.SpecificDocumentID, ParameterDirection.Input));
            arrSqlParams.Add(new SmartParam("@DocTypeID", _PrinterPreference.DocTypeID, ParameterDirection.Input));
            arrSqlParams.Add(new SmartParam("@PrinterPrefernceDetailID", Guid.NewGuid(), ParameterDirection.Input));
            StringBuilder strSql = new StringBuilder();
            strSql.Append("UPDATE printer_preference_detail SET ");
            strSql.Append("ng_print_ticket=@NGPrintTicket, printer_name=@PrinterName ");
            // The row is identified by doc type, enterprise, practice, specific document id and
            // preference type together, so two rows differing only in specific document id are
            // separate preferences.
            strSql.Append("WHERE doc_type_id=@DocTypeID AND enterprise_id=@EnterpriseID AND practice_id=@PracticeID AND specific_document_id=@SpecificDocumentID AND preference_type=@PreferenceType ");
            // For "U" rows the station and user are also compared. "P" rows are shared, so those
            // columns are ignored. The type test is case-insensitive, but the parameter value is
            // sent exactly as given.
            if (_PrinterPreference.PreferenceType.ToUpper() == "U")
            {
                strSql.Append("AND station_id=@StationID AND user_id=@UserID");
            }

            List<SmartParam> arrSqlParamsForInsert = new List<SmartParam>();
            GalraNo.Data.DatabaseClient dbClient = new GalraNo.Data.DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance);
            try
            {
                // ExecuteNonQuery's affected-row count drives the fallback: zero means no existing
                // row matched, so a new row is inserted.
                if (dbClient.ExecuteNonQuery(strSql.ToString(), arrSqlParams.ToArray()) < 1)
                {
                    // The INSERT stores the current station and user even for "P" rows; the update
                    // and delete filters simply ignore those columns for that type.
                    arrSqlParamsForInsert.Add(new SmartParam("@EnterpriseID", Misc.EnterpriseID, ParameterDirection.Input));
                    arrSqlParamsForInsert.Add(new SmartParam("@PracticeID", Misc.PracticeID, ParameterDirection.Input));
                    arrSqlParamsForInsert.Add(new SmartParam("@StationID", stationId, ParameterDirection.Input));
                    arrSqlParamsForInsert.Add(new SmartParam("@UserID", Misc.User, ParameterDirection.Input));
                    arrSqlParamsForInsert.Add(new SmartParam("@CreatedBy", Misc.User, ParameterDirection.Input));
                    arrSqlParamsForInsert.Add(new SmartParam("@ModifiedBy", Misc.User, ParameterDirection.Input));
                    arrSqlParamsForInsert.Add(new SmartParam("@NGPrintTicket", sPtTicket, ParameterDirection.Input));
                    arrSqlParamsForInsert.Add(new SmartParam("@PrinterName", _PrinterPreference.PrinterName, ParameterDirection.Input));
                    arrSqlParamsForInsert.Add(new SmartParam("@PreferenceType", _PrinterPreference.PreferenceType, ParameterDirection.Input));
                    arrSqlParamsForInsert.Add(new SmartParam("@SpecificDocumentID", _PrinterPreference.SpecificDocumentID, ParameterDirection.Input));
                    arrSqlParamsForInsert.Add(new SmartParam("@DocTypeID", _PrinterPreference.DocTypeID, ParameterDirection.Input));
                    // A fresh guid becomes the new row's printer_preference_detail_id.
                    arrSqlParamsForInsert.Add(new SmartParam("@PrinterPrefernceDetailID", Guid.NewGuid(), ParameterDirection.Input));
                    arrSqlParamsForInsert.Add(new SmartParam("@PaperSize", _PrinterPreference.PaperSize, ParameterDirection.Input));
                    arrSqlParamsForInsert.Add(new SmartParam("@Orientation", _PrinterPreference.Orientation, ParameterDirection.Input));
                    arrSqlParamsForInsert.Add(new SmartParam("@PaperSource", _PrinterPreference.PaperSource, ParameterDirection.Input));
                    arrSqlParamsForInsert.Add(new SmartParam("@NumberOfCopies", _PrinterPreference.NumberOfCopies, ParameterDirection.Input));
                    // Removing the whole content lets the same builder hold the INSERT text.
                    strSql = strSql.Remove(0, strSql.Length);
                    strSql.Append("Insert into printer_preference_detail ");
                    strSql.Append("(doc_type_id, enterprise_id, practice_id, printer_name, preference_type, ng_print_ticket, specific_document_id, user_id, station_id, printer_preference_detail_id, created_by, modified_by) ");
                    strSql.Append("values (@DocTypeID, @EnterpriseID, @PracticeID, @PrinterName, @PreferenceType, @NGPrintTicket, @SpecificDocumentID, @UserID, @StationID, @PrinterPrefernceDetailID, @CreatedBy, @ModifiedBy)");
                    // Only an INSERT that reports zero affected rows produces this message.
                    // Exceptions from the INSERT go to the catch below instead.
                    if (dbClient.ExecuteNonQuery(strSql.ToString(), arrSqlParamsForInsert.ToArray()) < 1)
                    {
                        MessageBox.Show("Can't insert a duplicate record in the printer preference table, please call technical support!", "Error saving Printer Preference", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                }
            }
            catch (Exception ex)
            {
                Misc.MMErrorMsg(ex, "", "");
            }
            finally
            {
                dbClient.Dispose();
            }
            // Runs after the finally block, so the dirty flag is cleared on success, on a failed
            // insert and after a swallowed exception.
            ActivePrinter.PrinterSettingsDirty = false;
        }
        /// <summary>
        /// deletes a printer preference and returns true if no matching preference was deleted from the db
        /// </summary>
        /// <param name="doc_type_ID"></param>
        /// <returns></returns>
        public static bool DeletePrinterPreference(string doc_type_ID, string specific_document_ID, ref string sPrefType)
        {
            // The result is false when the user answers No, when a row was deleted, or when the
            // delete threw. It is true only when the delete ran and matched no row. sPrefType is
            // read but never assigned here.
            bool bPrefExists = false;
            string stationId = string.Empty;

            stationId = StationID();
            // An empty specific document id is mapped to the standard document guid, the same
            // substitution SavePrintingPreferences makes, so rows saved without a specific
            // document can be deleted the same way.
            if (string.IsNullOrEmpty(specific_document_ID))
            {
                specific_document_ID = ActivePrinter.StandardDocumentGuid;
            }

            // The confirmation is asked before any database work, so answering No leaves the table
            // untouched.
            DialogResult dr = MessageBox.Show("Are you sure you want to delete this printer setting?", "Printer Settings", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1);

            if (dr == DialogResult.Yes)
            {
                List<SmartParam> arrSqlParams = new List<SmartParam>();
                arrSqlParams.Add(new SmartParam("@EnterpriseID", Misc.EnterpriseID, ParameterDirection.Input));
                arrSqlParams.Add(new SmartParam("@PracticeID", Misc.PracticeID, ParameterDirection.Input));
                arrSqlParams.Add(new SmartParam("@StationID", stationId, ParameterDirection.Input));
                arrSqlParams.Add(new SmartParam("@UserID", Misc.User, ParameterDirection.Input));
                arrSqlParams.Add(new SmartParam("@DocTypeID", doc_type_ID, ParameterDirection.Input));
                arrSqlParams.Add(new SmartParam("@SpecificDocumentID", specific_document_ID, ParameterDirection.Input));
                arrSqlParams.Add(new SmartParam("@PreferenceType", sPrefType, ParameterDirection.Input));
                StringBuilder strSql = new StringBuilder();
                strSql.Append("delete from printer_preference_detail ");
                strSql.Append("where practice_id = @PracticeID and enterprise_id = @EnterpriseID and doc_type_id = @DocTypeID ");
                // A "U" delete removes only this station and user's row. Any other type removes
                // the matching rows whatever their station or user.
                if (sPrefType.ToUpper() == "U")
                {
                    strSql.Append("and station_id = @StationID and user_id = @UserID and preference_type = @PreferenceType ");
                }
                else
                {
                    strSql.Append("and preference_type = @PreferenceType ");
                }
                strSql.Append("and specific_document_id = @SpecificDocumentID");
                GalraNo.Data.DatabaseClient dbClient = new GalraNo.Data.DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance);
                try
                {
                    // The affected-row count decides the return value; more than one deleted row
                    // is treated the same as one.
                    int result = dbClient.ExecuteNonQuery(strSql.ToString(), arrSqlParams.ToArray());
                    if (result < 1)
                    {
                        bPrefExists = true;
                    }
                }
                catch (Exception ex)
                {
                    Misc.MMErrorMsg(ex, "", "");
                }
                finally
                {
                    dbClient.Dispose();
                }
            }

            return bPrefExists;
        }

        /// <summary>
        /// Returns the station ID from the process instance. If that's empty,
        /// it returns the name of the client machine.
        /// </summary>
        /// <returns></returns>
        public static string StationID()
        {
            // Resolution order: a terminal-server session uses Misc.PrinterClientName. Otherwise
            // the method tries the per-session ClientName under HKLM, then ViewClient_Machine_Name
            // under HKCU "Volatile Environment", then Misc.StationID. The result finally falls
            // back to the computer name.
            string sStation = string.Empty;
            string sessionId = string.Empty;
            Microsoft.Win32.RegistryKey rkHKLM = null;

            // In a terminal-server session the registry probes are skipped, but the empty and
            // colon checks below still apply.
            if (SystemInformation.TerminalServerSession)
            {
                sStation = Misc.PrinterClientName;
            }
            else
            {
                // Get name for Citrix session
                sessionId = System.Diagnostics.Process.GetCurrentProcess().SessionId.ToString();
                // The process session number picks the per-session key, so session 2 reads the
                // ClientName value under the key path ending in Session\2\Connection.
                if (!string.IsNullOrEmpty(sessionId))
                {
                    try
                    {
                        // The 64-bit registry view is opened explicitly so a 32-bit process reads
                        // the same keys a 64-bit one would.
                        rkHKLM = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64);
                    }
                    catch (Exception ex)
                    {
                        Misc.MMErrorMsg(ex, "", "");
                        // An error opening the hive returns the empty station at once, skipping
                        // both the later probes and the computer-name fallback.
                        return sStation;
                    }
                    sStation = GetClientName(string.Format(@"SOFTWARE\Citrix\Ica\Session\{0}\Connection", sessionId), rkHKLM, "ClientName");
                }
                if (string.IsNullOrEmpty(sStation))
                {
                    try
                    {
                        // currentuser is required to read the user's preferred session ex: "connected through the view client/ view protocol". 
                        rkHKLM = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.CurrentUser, Microsoft.Win32.RegistryView.Registry64);
                    }
                    catch (Exception ex)
                    {
                        Misc.MMErrorMsg(ex, "", "");
                        // Same early return: a failure to open the current-user hive yields an
                        // empty station, not the computer name.
                        return sStation;
                    }
                    // rkHKLM now refers to the current-user hive. GetClientName returns an empty
                    // or null string when the key or value is absent, and IsNullOrEmpty treats
                    // both as missing.
                    sStation = GetClientName("Volatile Environment", rkHKLM, "ViewClient_Machine_Name");
                }
                if (string.IsNullOrEmpty(sStation))
                {
                    // Misc.StationID is the last source before the computer-name fallback below.
                    sStation = Misc.StationID;
                }
            }
            // station ids created with a time stamp are too long, use the computer name instead
            if (string.IsNullOrEmpty(sStation) || sStation.Contains(":"))
            {
                // Any value containing ":" is replaced as well, so "HOST:1234" becomes the local
                // computer name.
                sStation = System.Windows.Forms.SystemInformation.ComputerName;
            }
            return sStation;
        }
        private static string GetClientName(string RegistryPath, Microsoft.Win32.RegistryKey Key, string Value)
        {
            // Opens the subkey read-only. A missing subkey leaves the empty default. A missing
            // value makes GetValue return null, which the string cast keeps as null, and a
            // non-string value makes the cast throw InvalidCastException.
            string val = string.Empty;
            Microsoft.Win32.RegistryKey rkClientName = Key.OpenSubKey(RegistryPath, false);
            if (rkClientName != null)
            {
                val = (string)rkClientName.GetValue(Value);
            }
            return val;
        }

        /// <summary>
        /// Shared by every static method here; it must be assigned before any call, or the first
        /// member access throws NullReferenceException.
        /// </summary>
        public static MITAREXMisc Misc { get; set; }

        public PrinterPreferences()
        { }
    }

    /// <summary>
    /// Class to bridge the data from the user inputs to form PrintTicket
    /// </summary>
    public class PrintTicketBridge
    {
        public PrintTicketBridge()
        { }
        /// <summary>
        /// Method to Create the PrintTicket
        /// </summary>
        /// <param name="preference"></param>
        public string CreatePrintTicket(PrinterPreference preference)
        {
            // Finds the preference's queue and clones its default ticket. It then sets copies,
            // orientation, page size and input bin and returns the ticket XML as base64. An
            // unknown printer gives an empty string, and any exception is rethrown as a plain
            // Exception carrying the original's full text.
            string printerName = preference.PrinterName;
            LocalPrintServer ps = null;
            PrintServer printServer = null;
            PrintQueue printQueue = null;
            System.Printing.PrintTicket pt = null;
            // The System.Drawing PrintDocument is used only to list the printer's PaperSizes and
            // PaperSources, whose RawKind values are what the preference stores.
            System.Drawing.Printing.PrintDocument prtDoc = new System.Drawing.Printing.PrintDocument();
            prtDoc.PrinterSettings.PrinterName = printerName;
            MemoryStream msPrintTicket = null;
            XmlNodeList xmlNodeList = null;
            try
            {
                // Any backslash is taken as a server-qualified name. The server part ends at the
                // first backslash from position 3 and the queue name is the rest, so "\\srv\Q1"
                // gives server "\\srv" and queue "Q1".
                if (printerName.Contains(@"\"))
                {
                    int findSlash = printerName.IndexOf(@"\", 3);
                    string printerServerString = printerName.Substring(0, findSlash);
                    string printerQueueName = printerName.Substring(findSlash + 1);
                    printServer = new PrintServer(printerServerString);
                    PrintQueueCollection printQCollection = printServer.GetPrintQueues();

                    foreach (System.Printing.PrintQueue q in printQCollection)
                    {
                        if (q.Name == printerQueueName)
                        {
                            printQueue = q;
                        }
                    }
                }
                else
                {
                    ps = new LocalPrintServer();
                    PrintQueueCollection printQCollection = ps.GetPrintQueues();
                    // The local search stops at the first queue whose Name equals the stored
                    // printer name.
                    foreach (System.Printing.PrintQueue capPrinter in printQCollection)
                    {
                        if (capPrinter.Name == printerName)
                        {
                            printQueue = capPrinter;
                            break;
                        }
                    }
                }
                    // Without a queue there is nothing to clone, so the empty string goes back to
                    // the caller.
                    if (printQueue == null)
                    {
                        return "";
                    }

                    // Use the printer's settings as default. 
                    pt = printQueue.DefaultPrintTicket.Clone();

                    // Convert.ToInt32 gives 0 for a null string but throws FormatException for
                    // empty or non-numeric text. That exception is wrapped by the catch below.
                    pt.CopyCount = Convert.ToInt32(preference.NumberOfCopies);
                    // Page Orientation - Portrait or Landscape
                    pt.PageOrientation = preference.Orientation == "1" ? System.Printing.PageOrientation.Landscape : System.Printing.PageOrientation.Portrait;

                    // Pagesize - Convert a Fixed Value to a PageMediaSizeName e.g. Letter
                    // to Microsoft's internal page sizes
                    System.Printing.PageMediaSize pageMediaSize = null;
                    // PaperSize holds a raw paper kind, matched against each size's RawKind. A
                    // kind missing from NGMediaSizeName gets the NorthAmericaLetter name but keeps
                    // the matched size's width and height.
                    int paperSizeKind = Convert.ToInt32(preference.PaperSize);
                    foreach (System.Drawing.Printing.PaperSize ps2 in prtDoc.PrinterSettings.PaperSizes)
                    {
                        if (ps2.RawKind == paperSizeKind)
                        {
                            System.Printing.PageMediaSizeName psName;
                            psName = preference.NGMediaSizeName.TryGetValue(ps2.Kind, out psName) ? psName : System.Printing.PageMediaSizeName.NorthAmericaLetter;
                            // Paper size is taken from the width and height of the selected printer's paper size
                            pageMediaSize = new System.Printing.PageMediaSize(psName, ps2.Width, ps2.Height);
                            break;
                        }
                    }
                    // When no paper size has that raw kind, a plain Letter size with no explicit
                    // dimensions is used.
                    if (pageMediaSize == null)
                    {
                        pageMediaSize = new System.Printing.PageMediaSize(System.Printing.PageMediaSizeName.NorthAmericaLetter);
                    }
                    pt.PageMediaSize = pageMediaSize;

                    // PaperSourceKinds are Drawer #, Manual Feed, Upper Drawer, Lower Drawer etc
                    string inputBinName = "";
                    // The same variable is reused for the paper source's raw kind, matched against
                    // each PaperSource's RawKind to get its display name.
                    paperSizeKind = Convert.ToInt32(preference.PaperSource);
                    foreach (System.Drawing.Printing.PaperSource ps4 in prtDoc.PrinterSettings.PaperSources)
                    {
                        if (ps4.RawKind == paperSizeKind)
                        {
                            inputBinName = ps4.SourceName;
                            break;
                        }
                    }
                    // No matching source, so the bin is left to the printer and the ticket is
                    // returned at once, skipping the XML editing below.
                    if (string.IsNullOrWhiteSpace(inputBinName))
                    {
                        pt.InputBin = System.Printing.InputBin.AutoSelect;
                        return SerializeObject(pt);
                    }
                    // Add printerState info to default PrintTicket to specifiy the input bin.
                    Dictionary<string, string> dicPrInputBins = GetAllInputBins(printQueue);
                    // A source name the capabilities don't list also falls back to AutoSelect, and
                    // the ticket is then returned unchanged apart from that.
                    if (dicPrInputBins.Count <= 0 || !(dicPrInputBins.ContainsKey(inputBinName)))
                    {
                        pt.InputBin = System.Printing.InputBin.AutoSelect;
                    }
                    else
                    {
                        // The ticket is edited as XML because the bin option name comes from the
                        // capabilities. The edited document is saved to a new stream and loaded
                        // into a new PrintTicket.
                        msPrintTicket = pt.GetXmlStream();
                        XmlDocument xmlDoc = new XmlDocument();
                        // Read the printer features ticket.
                        xmlDoc.Load(msPrintTicket);

                        // Find the input bin node.
                        xmlNodeList = FindNode(xmlDoc);

                        // Update the existing input bin node.
                        if (xmlNodeList != null && xmlNodeList.Count > 0)
                        {
                            // Only the first Option found by FindNode is renamed, to the
                            // capability option name for the chosen source.
                            xmlNodeList[0].Attributes["name"].Value = dicPrInputBins[inputBinName];
                            MemoryStream newMemoryTicket = new MemoryStream();
                            xmlDoc.Save(newMemoryTicket);
                            // Rewinding is needed because Save leaves the stream at its end, and
                            // the PrintTicket constructor reads from the current position.
                            newMemoryTicket.Position = 0;
                            pt = new System.Printing.PrintTicket(newMemoryTicket);
                            newMemoryTicket.Close();
                            newMemoryTicket.Dispose();
                        }
                        else
                        {
                            // Create the "Feature" element node.
                            XmlNode newFeatureNode = xmlDoc.CreateNode(XmlNodeType.Element, "Feature", xmlDoc.DocumentElement.NamespaceURI);
                            // The new Feature and Option use the document element's namespace with
                            // the "psf" prefix, the same form the XPath in FindNode and
                            // GetAllInputBins looks for.
                            newFeatureNode.Prefix = "psf";
                            XmlAttribute newFeatureAttribute = xmlDoc.CreateAttribute("name");
                            newFeatureNode.Attributes.Append(newFeatureAttribute);
                            // A ticket without any input-bin option gets a new JobInputBin
                            // feature, added at the root of the ticket.
                            newFeatureNode.Attributes["name"].Value = "psk:JobInputBin";

                            // Create the "Option" element node.
                            XmlNode newOptionNode = xmlDoc.CreateNode(XmlNodeType.Element, "Option", xmlDoc.DocumentElement.NamespaceURI);
                            newOptionNode.Prefix = "psf";
                            XmlAttribute newOptionNodeAttribute = xmlDoc.CreateAttribute("name");
                            newOptionNode.Attributes.Append(newOptionNodeAttribute);
                            newOptionNode.Attributes["name"].Value = dicPrInputBins[inputBinName];
                            newFeatureNode.AppendChild(newOptionNode);

                            xmlDoc.DocumentElement.AppendChild(newFeatureNode);

                            MemoryStream newMemoryTicket = new MemoryStream();
                            xmlDoc.Save(newMemoryTicket);
                            newMemoryTicket.Position = 0;
                            pt = new System.Printing.PrintTicket(newMemoryTicket);
                            newMemoryTicket.Close();
                            newMemoryTicket.Dispose();
                        }
                    }
            }
            catch (Exception ex)
            {
                // The wrapper's message is the full text of the original, stack trace included,
                // but its type becomes plain Exception. GetByID's catch handles it like any other
                // failure.
                Exception exc = new Exception(ex.ToString());
                throw exc;
            }
            finally
            { // Close and dispose the memory stream.
                    // msPrintTicket is set only on the XML-editing path, so the other paths skip
                    // this cleanup.
                    if (msPrintTicket != null)
                    {
                        msPrintTicket.Close();
                        msPrintTicket.Dispose();
                    }
            }

            // Reached on the paths that don't return early: the normal bin-less AutoSelect case
            // and both XML-edited cases.
            return SerializeObject(pt);
       }

        /// <summary>
        /// Gets all input bins from the print capabilities xml of the driver.
        /// </summary>
        /// <param name="_PrintQueue">A PrintQueue object.</param>
        /// <returns>A Dictionary object containing all available input bins for a printer.</returns>
        private Dictionary<string, string> GetAllInputBins(PrintQueue _PrintQueue)
        {
            // Searches the capabilities for JobInputBin, then PageInputBin, then DocumentInputBin.
            // The first feature that has options fills the dictionary and ends the search. Each
            // key is an option's Property/Value text and each value is that option's name
            // attribute.
            MemoryStream msPrintCapabilities = null;
            XmlNodeList myNodeList = null;
            Dictionary<string, string> allInputBins = new Dictionary<string, string>();
            string inputBins = "JobInputBin,PageInputBin,DocumentInputBin";
            string[] input_bins = inputBins.Split(',');
            string sXpathExpression = "";
            XmlNode myNode = null;
            int iRowNum = 0;

            try
            {
                msPrintCapabilities = _PrintQueue.GetPrintCapabilitiesAsXml();
                System.Xml.XmlDocument capDoc = new System.Xml.XmlDocument();
                capDoc.Load(msPrintCapabilities);

                //Create an XmlNamespaceManager for resolving namespaces.
                System.Xml.XmlNamespaceManager nsmgr = new System.Xml.XmlNamespaceManager(capDoc.NameTable);
                // The root element's own prefix is registered, so the "psf:" steps in the XPath
                // resolve only when the root uses that prefix. An unresolved prefix makes
                // SelectNodes throw, and the empty catch moves on to the next feature.
                nsmgr.AddNamespace(capDoc.DocumentElement.Prefix, capDoc.DocumentElement.NamespaceURI);
                nsmgr.AddNamespace("psk", "http://schemas.microsoft.com/windows/2003/08/printing/printschemakeywords");

                foreach (string printCap in input_bins)
                {
                    sXpathExpression = "//psf:Feature[@name='psk:" + printCap + "']/psf:Option";

                    try
                    {
                        myNodeList = capDoc.SelectNodes(sXpathExpression, nsmgr);

                    }
                    catch
                    {
                        continue;
                    }
                    try
                    {
                        if (myNodeList != null && myNodeList.Count > 0)
                        {
                            foreach (XmlNode node in myNodeList)
                            {
                                // iRowNum starts at 0 and advances once per option, so
                                // myNodeList[iRowNum] is the same node as the loop variable.
                                myNode = myNodeList[iRowNum].SelectSingleNode("psf:Property/psf:Value", nsmgr);
                                // Add throws on a repeated display name, and a missing
                                // Property/Value throws as well. The catch below then drops this
                                // feature, keeps entries already added and moves on to the next
                                // feature name.
                                allInputBins.Add(myNode.InnerText, node.Attributes["name"].Value);
                                iRowNum = iRowNum + 1;
                            }
                            // Stops after the first feature that produced options, so later bin
                            // features are not merged in.
                            break;
                        }
                    }
                    catch (Exception)
                    {
                        myNodeList = null;
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                // Close and dispose the memory stream.
                if (msPrintCapabilities != null)
                {
                    // The capabilities stream is closed on every path, including when the XML
                    // fails to load.
                    msPrintCapabilities.Close();
                    msPrintCapabilities.Dispose();
                }
            }

            return allInputBins;
        }
        /// <summary>
        /// Finds the node.
        /// </summary>
        /// <param name="_XmlDoc">The _ XML doc.</param>
        /// <returns></returns>
        private XmlNodeList FindNode(XmlDocument _XmlDoc)
        {
            // Searches the ticket for the same three bin features in the same order as
            // GetAllInputBins. It returns the first non-empty list, or the last empty result when
            // none match, and the caller treats an empty list as no bin node.
            XmlNodeList myNodeList = null;

            // Get the XmlNamespaceManager.
            XmlNamespaceManager nsmgr = new XmlNamespaceManager(_XmlDoc.NameTable);
            // Create an XmlNamespaceManager for resolving namespaces.
            nsmgr.AddNamespace(_XmlDoc.DocumentElement.Prefix, _XmlDoc.DocumentElement.NamespaceURI);
            // The root prefix must be "psf" for the XPath to resolve, the same condition as in
            // GetAllInputBins.
            nsmgr.AddNamespace("psk", "http://schemas.microsoft.com/windows/2003/08/printing/printschemakeywords");

            string inputBins = "JobInputBin,PageInputBin,DocumentInputBin";

            string[] input_bins = inputBins.Split(',');
            string sXpathExpression = "";

            foreach (string printCap in input_bins)
            {
                sXpathExpression = "//psf:Feature[@name='psk:" + printCap + "']/psf:Option";
                try
                {
                    myNodeList = _XmlDoc.SelectNodes(sXpathExpression, nsmgr);

                    if (myNodeList != null && myNodeList.Count > 0)
                    {
                        break;
                    }
                }
                catch (Exception ex)
                {
                    myNodeList = null;
                    // Unlike GetAllInputBins, an XPath failure here is not skipped but rethrown to
                    // CreatePrintTicket.
                    throw ex;
                }
            }

            return myNodeList;
        }

        private string SerializeObject(System.Printing.PrintTicket _printTicket)
        {
            // ToArray copies the whole stream whatever its position, so the full ticket XML is
            // encoded. The base64 text is the string GetByID hands to
            // Serializer.DeSerializeObject.
            MemoryStream ticketMemoryStream = _printTicket.GetXmlStream();
            try
            {
                // Encode the print ticket xml as base64.
                return Convert.ToBase64String(ticketMemoryStream.ToArray());
            }
            catch (SerializationException e)
            {
                throw e;
            }
        }

    } //end of class
} //end of namespace
