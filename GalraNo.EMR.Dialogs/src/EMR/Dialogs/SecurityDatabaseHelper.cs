/*
 * Wraps the database work behind the document security dialogs. It reads the sys_info flag that
 * marks the Word document builder, lists non-deleted security_items for an id_1/id_2 pair, reads
 * two user preference paths, adds or soft-deletes document security rows, and loads document and
 * folder tables. Two connection routes are used: a static NGDB shared by all instances backs the
 * DataSet fills and the soft delete, while a DatabaseClient on InstanceMgr.ProcessInstance,
 * created per call, backs the reader queries and the inserts. Writes run only while
 * allowDatabaseUpdate is true. Text is embedded in SQL by doubling single quotes, and integer ids
 * are concatenated directly.
 */
namespace GalraNo.EMR.Dialogs
{
    using System;
    using System.Collections;
    using System.Data;
    using GalraNo.Core;
    using GalraNo.Data;
    using GalraNo.EMR.Data;
    using GalraNo.EMR.Dialogs.Documents;

    internal class SecurityDatabaseHelper
    {
        /// <summary>
        /// EnterprID
        /// </summary>
        public string EnterprID
        {
            get { return this._sEnterprID; }
            set { this._sEnterprID = value; }
        }

        /// <summary>
        /// Practice ID
        /// </summary>
        public string PracticeID
        {
            get { return this._sPracticeID; }
            set { this._sPracticeID = value; }
        }

        #region Private Data
        /// <summary>
        /// When false, AddDocumentToSecurity and RemoveDocumentFromSecurity return without touching
        /// the database; the read methods ignore it.
        /// </summary>
        internal bool allowDatabaseUpdate = true;
        /// <summary>
        /// These start empty and the constructor overwrites them from GlobalSettings; no query in
        /// this class reads them.
        /// </summary>
        private string _sEnterprID = string.Empty;
        private string _sPracticeID = string.Empty;
        #endregion
        /// <summary>
        /// Static and shared by every instance. Each method that uses it is an instance method, so
        /// the constructor has assigned it before any of them runs.
        /// </summary>
        private static NGDB _SqlDB;

        public SecurityDatabaseHelper()
            : base()
        {
            // Only the construction that finds the field null creates the shared connection and
            // publishes its database name and type name into GlobalSettings; later instances reuse
            // it and leave those settings as they are.
            if (SecurityDatabaseHelper._SqlDB == null)
            {
                SecurityDatabaseHelper._SqlDB = new NGDB();
                SecurityDatabaseHelper._SqlDB.LogSQL = GlobalSettings.LogAllSQL;
                GlobalSettings.DatabaseName = SecurityDatabaseHelper._SqlDB.DatabaseName;
                // Any database type other than MSSQLServer is reported as "Unknown".
                if (SecurityDatabaseHelper._SqlDB.DatabaseType == NGDB.DBTypes.MSSQLServer)
                {
                    GlobalSettings.DatabaseTypeName = "MS SQL Server";
                }
                else
                {
                    GlobalSettings.DatabaseTypeName = "Unknown";
                }
            }

            // Copied at each construction, so later changes to GlobalSettings do not reach
            // instances that already exist.
            this._sEnterprID = GlobalSettings.EnterpriseId;
            this._sPracticeID = GlobalSettings.PracticeId;
        }

        /// <summary>
        /// Escapes a value for use inside a quoted SQL literal.
        /// </summary>
        private static string EscapeSqlLiteral(string value)
        {
            // Doubles each single quote, so O'Brien becomes O''Brien inside a '...' literal. Null
            // stays null, which C# concatenation turns into empty text.
            return value == null ? null : value.Replace("'", "''");
        }

        /// <summary>
        /// To know  whether the product is word document builder
        /// </summary>
        internal bool IsWordDocumentBuilder()
        {
            bool retVal = false;
            // The DatabaseClient is created outside the try, so a failure while constructing it is
            // not wrapped by the catch below.
            using (DatabaseClient dClient = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                try
                {
                    // Only the first row of sys_info is read.
                    string sSql = "SELECT doc_word_ind FROM sys_info ";
                    string strDocWordInd = null;
                    using (SmartDataReader sdr = new SmartDataReader(sSql, dClient))
                    {
                        if (sdr.Read())
                        {// if command executed successfully
                            strDocWordInd = !sdr[0].IsNull ? sdr[0].GetString() : null;
                        }
                    }

                    // A missing row, a NULL column or any value other than Y or y leaves the
                    // result false.
                    if (strDocWordInd != null)
                    {
                        if (strDocWordInd == "Y" || strDocWordInd == "y")// if it is Y or y then it is word document builder
                        {
                            retVal = true;
                        }
                    }
                    return retVal;
                }
                catch (Exception exp)
                {
                    throw new Exception("Fail to get parent folder.", exp);
                }
            }
        }

        /// <summary>
        /// To get the documents in perticular id_1 and id_2
        /// </summary>
        /// <returns></returns>
        internal DataSet GetDocuments(string documentDbSecurityItemType, int id_1, int id_2)
        {
            DataSet ds = new DataSet();
            // Integer ids are quoted as literals, so id_1 = 5 becomes id_1='5'. Under SQL
            // comparison rules a NULL delete_ind fails both <> tests, so such rows are left out
            // along with Y and y.
            string strSQL = "select * from security_items where item_type='" + EscapeSqlLiteral(documentDbSecurityItemType) + "' and id_1='" + id_1 + "' and id_2='" + id_2 + "' and (delete_ind <> 'Y' and delete_ind <> 'y') order by description";

            // The rows land in the first table of ds. The DataSet is returned even when no rows
            // match.
            _SqlDB.FillDataSet(strSQL, ref ds);

            return ds;
        }
        /// <summary>
        /// To get the document paths 
        /// </summary>
        /// <returns></returns>
        internal ArrayList GetDocumentsPath(int userId)
        {

            ArrayList arrayLibraryPath = new ArrayList();
            try
            {
                // If building Preferences fails, the outer catch raises a new generic exception
                // without the original as inner exception.
                Preferences preferences = new Preferences(userId.ToString());
                try
                {
                    // Preference 504 is added before 503, so the list holds at most two entries in
                    // that order. An entry is skipped when its item is null or when reading it
                    // throws.
                    Preferences.ClsPrefItem item1 = preferences.PrefItem(504);
                    if (item1 != null)
                    {
                        arrayLibraryPath.Add((item1.sPrefValue));
                    }
                }
                catch
                {
                }
                try
                {
                    Preferences.ClsPrefItem item2 = preferences.PrefItem(503);
                    if (item2 != null)
                    {
                        arrayLibraryPath.Add((item2.sPrefValue));
                    }
                }
                catch
                {
                }
            }
            catch
            {
                throw new Exception("Unable to initialize preferences.");
            }
            return arrayLibraryPath;
        }
        /// <summary>
        /// Time to add a document in security
        /// </summary>
        public void AddDocumentToSecurity(string filename, int id1, int id2, int userid, string documentDbSecurityItemType)
        {
            if (this.allowDatabaseUpdate)
            {
                // Unlike EscapeSqlLiteral, this throws on a null filename, and because it runs
                // before the try, that exception is not wrapped.
                filename = filename.Replace("'", "''");
                string itemType = EscapeSqlLiteral(documentDbSecurityItemType);
                using (DatabaseClient dClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    try
                    {
                        // One round trip returns a single row with three values: the next id_3 for
                        // this id_1/id_2 pair, the next perm_pos across the whole table, and the
                        // count of live rows with this type and description. For example, if the
                        // pair's id_3 values are 1, 2 and 7, id becomes 8. MAX yields NULL when no
                        // rows match.
                        string strSql = "SELECT * " +
                            "FROM " +
                                "(SELECT MAX(id_3) + 1 id FROM security_items WHERE id_1='" + id1 + "' AND id_2='" + id2 + "') t2, " +
                                "(SELECT MAX(perm_pos) + 1 perm_pos FROM security_items ) t, " +
                                "(Select count(perm_pos) countitems from security_items where id_1='" + id1 + "' and id_2='" + id2 + "'" +
                                            " and item_type='" + itemType + "' and (delete_ind='N' or delete_ind='n') and description='" + filename + "') t3";
                        // These are sentinels. If no row is read, documentCount stays at
                        // int.MinValue, which passes the <= 0 test below, so an insert is
                        // attempted.
                        int id3 = int.MinValue;
                        int permPos = int.MinValue;
                        int documentCount = int.MinValue;

                        using (SmartDataReader sdr = new SmartDataReader(strSql, dClient))
                        {
                            if (sdr.Read())
                            {// if command executed successfully
                                id3 = sdr[0].GetInt32();
                                permPos = sdr[1].GetInt32();
                                documentCount = sdr[2].GetInt32();
                            }
                        }

                        // A live row with the same description, where delete_ind is N or n, means
                        // nothing is inserted and no error is raised.
                        if (documentCount <= 0) // Add record If record is not alerady exists
                        {

                            // The new row gets id_4 0, delete_ind N, operation_item M, modified_by
                            // 0, and server-side getdate() timestamps.
                            strSql = @"INSERT INTO security_items 
                                  (id_1,id_2,id_3,id_4,perm_pos,description,date_last_modified,time_last_modified,delete_ind,item_type,operation_item,created_by,modified_by,create_timestamp,modify_timestamp) " +
                                      " values " +
                                      " ('" + id1 + "','" + id2 + "','" + id3 + "','0','" + permPos + "','" + filename + "',NULL,NULL,'N','" + itemType + "','M','" + userid + "','0',getdate(),getdate()) ";
                            int iRowsAffected = dClient.ExecuteNonQuery(strSql);

                            // Zero affected rows raises here. The catch below wraps it, so this
                            // message ends up as the inner exception.
                            if (iRowsAffected < 1)
                            {
                                throw new Exception("Fail to add security to document.\nPlease contact the GalraNo System Administrator to resolve this issue.");
                            }

                            // The security row, the permission row for perm_pos and the 'emr'
                            // product xref row are written as separate statements. A failure after
                            // the first insert leaves the earlier rows in place. The xref insert's
                            // row count is not checked.
                            StoredProcedures.AddGPermsRow(permPos, Convert.ToInt32(userid));

                            strSql = "INSERT INTO security_items_product_xref(product_id, perm_pos, item_type, created_by, create_timestamp, modified_by, modify_timestamp) VALUES ('emr', '" + permPos + "', '', '" + userid + "', getdate(), '0', getdate())";
                            dClient.ExecuteNonQuery(strSql);
                        }
                    }
                    catch (Exception exp)
                    {
                        throw new Exception("Fail to add security to document.", exp);
                    }
                }
            }
        }

        /// <summary>
        /// This is a soft delete. It sets delete_ind to Y and records the user. Only rows whose
        /// delete_ind is exactly uppercase N match. Zero matching rows is not an error, and it runs
        /// on the shared NGDB rather than a DatabaseClient.
        /// </summary>
        public void RemoveDocumentFromSecurity(string filename, int id1, int id2, int userid, string documentDbSecurityItemType)
        {
            if (this.allowDatabaseUpdate)
            {
                try
                {
                    filename = filename.Replace("'", "''");
                    string strQuery = "UPDATE security_items SET delete_ind='Y',modified_by='" + userid + "' WHERE id_1='" + id1 + "' AND id_2='" + id2 + "' AND description='" + filename + "' AND delete_ind='N' AND ITEM_TYPE='" + EscapeSqlLiteral(documentDbSecurityItemType) + "'";
                    _SqlDB.ExecuteNonQuery(strQuery);
                }
                catch (Exception exp)
                {
                    throw exp;
                }
            }
        }

        /// <summary>
        /// Fetches all the documents.
        /// </summary>
        /// <returns>data table.</returns>
        public DataTable GetAllDocuments()
        {            
            // A document filed under several folders yields one row per folder. DISTINCT only
            // collapses rows that are identical in all four columns.
            string strSql = @"select distinct document_mstr.document_name, document_mstr.format_id, document_mstr.modify_timestamp,
                                              DOCUMENT_FOLDER_XREF.folder_id 
                              from            document_mstr, DOCUMENT_FOLDER_XREF
                              where           document_mstr.format_id=DOCUMENT_FOLDER_XREF.format_id 
                              and             document_mstr.delete_ind <> 'Y' and document_mstr.delete_ind <> 'y' 
                              order by        document_mstr.document_name ";
            try
            {
                DataSet dsDocuments = new DataSet();
                _SqlDB.FillDataSet(strSql, ref dsDocuments);
                // Returns null only when the fill produced no table. An empty table is still
                // returned.
                if (dsDocuments != null && dsDocuments.Tables.Count > 0)
                {
                    return dsDocuments.Tables[0];
                }
            }
            catch(Exception exp)
            {
                throw exp;
            }

            return null;
        }

        /// <summary>
        /// Fetches all the folders.
        /// </summary>
        /// <returns></returns>
        internal DataTable GetAllFolders()
        {
            // Folders and template sets come back in one shape. Sets appear as root folders with a
            // NULL parent, and a set is included unless in_use_ind is n or N. UNION also drops
            // fully duplicate rows.
            string strSql = @"select folder_id, folder_name, folder_parent_id, modify_timestamp 
                              from   document_folders 
                              where  delete_ind<>'Y' and delete_ind <>'y' 
                              union
                              select set_id as folder_id, set_name as folder_name, null as folder_parent_id,  modify_timestamp 
                              from   template_sets 
                              where  in_use_ind <>'n' and in_use_ind <>'N'";
            try
            {
                DataSet dsAllFolders = new DataSet();
                _SqlDB.FillDataSet(strSql, ref dsAllFolders);
                if (dsAllFolders != null && dsAllFolders.Tables.Count > 0)
                {
                    return dsAllFolders.Tables[0];
                }
            }
            catch(Exception exp)
            {
                throw exp;
            }

            // Reached only when the fill produced no table.
            return null;
        }
    }
}
