/*
 * Reads and writes document, folder, template-set, macro, printer and category rows in a SQL
 * database for the document dialogs, and shapes the results into info objects or jagged string
 * arrays. Writes, the DataSet fill and the blob export go through one NGDB instance that the
 * constructor creates and keeps for the object's lifetime. Most reads open a new DatabaseClient
 * for the call and dispose it in a finally block, so no reader or client outlives a method. Every
 * caller-supplied string value is embedded in a quoted SQL literal after EscapeSql. Insert and
 * touch statements stamp enterprise, practice and user ids read from GlobalSettings.
 */
using System;
using System.Data;
using System.Collections;
using GalraNo.EMR.Dialogs.Erx;
using GalraNo.Hie.Discrete.LanroVo.Driver;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Util;
using GalraNo.EMR.Data;
using GalraNo.Engine.EHR.Email;
using GalraNo.EMR.Cache;

namespace GalraNo.EMR.Dialogs.Documents
{
	/// <summary>
	/// Summary description for Helper.
	/// </summary>
	public class DatabaseHelper
	{
        /// <summary>
        /// SQL Server database.
        /// </summary>
        private NGDB _SqlDB = null;
        #region Error Handler & Utilities
        private ErrorHandler _errorHandler = new ErrorHandler();
        /// <summary>
        /// Building the NGDB here also writes DatabaseName and DatabaseTypeName into
        /// GlobalSettings, so each new DatabaseHelper refreshes those shared values for the whole
        /// process.
        /// </summary>
        public DatabaseHelper()
		{			
            #region Instantiate one of two different types of NG database
            // Instantiate a database object to talk to the SQL database.
            if (this._SqlDB == null)
            {

                // Get Database Type
                this._SqlDB = new NGDB();
                // SQL logging follows the process-wide LogAllSQL setting at construction time;
                // changing that setting later does not affect an existing helper.
                this._SqlDB.LogSQL = GlobalSettings.LogAllSQL;

                GlobalSettings.DatabaseName = _SqlDB.DatabaseName;



                // Only the MSSQL database type gets a readable name; every other DBTypes value is
                // reported as "Unknown".
                switch (this._SqlDB.DatabaseType)
                {
                    case NGDB.DBTypes.MSSQL:
                        GlobalSettings.DatabaseTypeName = "MS SQL Server";
                        break;
                    default:
                        GlobalSettings.DatabaseTypeName = "Unknown";
                        break;
                }

            }

            #endregion

        }

        /// <summary>
        /// Turns an ArrayList of string[] rows into a string[][] in the same order, for example two
        /// rows {id, name} become retVal[0] and retVal[1]. An empty list yields null rather than an
        /// empty array, so callers of the folder, template and printer queries must check for null.
        /// </summary>
        private string[][] BuildDoubleArray(ArrayList arrayList)
        {
            if (arrayList.Count > 0)
            {
                string[][] retVal = new string[arrayList.Count][];

                for (int i = 0; i < arrayList.Count; i++)
                {
                    retVal[i] = ((string[])arrayList[i]);
                }
                // The input list is cleared after copying, so it cannot be reused afterwards to
                // read the rows.
                arrayList.Clear();
                return retVal;
            }
            return null;


        }
        /// <summary>
        /// Same as BuildDoubleArray but for a flat list of strings: each element is cast to string,
        /// the list is cleared, and an empty list gives null.
        /// </summary>
        private string[] BuildSingleArray(ArrayList arrayList)
        {
            if (arrayList.Count > 0)
            {
                string[] retVal = new string[arrayList.Count];

                for (int i = 0; i < arrayList.Count; i++)
                {

                    retVal[i] = ((string)arrayList[i]);
                }
                arrayList.Clear();
                return retVal;
            }
            return null;


        }

        /// <summary>
        /// Doubles each single quote so the value stays inside the surrounding '...' literal, for
        /// example O'Brien becomes O''Brien. A null value stays null, and concatenating null into
        /// the SQL adds nothing between the quotes.
        /// </summary>
        private static string EscapeSql(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }
        #endregion

        #region Document Functions
        /// <summary>
        /// Fills the three name parts for a user id from user_mstr. The ref parameters carry the
        /// result, and no exception is raised when the user is missing.
        /// </summary>
        public void GetUserInfo(string userId, ref string firstName, ref string mi, ref string lastName)
		{
            
			// An empty id is mapped to "0" before the lookup, so the query still runs and simply
			// finds whatever user row has that id.
			if (userId.Length == 0)
			{
				userId = "0";
			}

			// The system user id is answered without any database call, and in that case mi keeps
			// the value the caller passed in.
			if (userId == GlobalSettings.GalraNoSystemUserId)
			{
				firstName = "GalraNo";
                lastName = "System";
				return;
			}

            
			string sql = "SELECT first_name,mi, last_name FROM user_mstr WHERE user_id='" + EscapeSql(userId) + "'"; 

			// The outputs are reset before the query so that a missing row yields three empty
			// strings instead of the caller's old values.
			firstName = string.Empty;
            mi = string.Empty;
			lastName = string.Empty;
			DatabaseClient dbClient = null;

			try
			{
				
				dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);
				using (SmartDataReader r = new SmartDataReader(sql, dbClient))
				{
					if (r.Read())
					{
						int index = 0;
						// r[index++] tests the current column for null and advances the index, so
						// r[index - 1] reads that same column; each line therefore consumes
						// exactly one column in SELECT order.
						firstName = (!r[index++].IsNull ? r[index - 1].GetValue().ToString().Trim() : string.Empty);
						mi = (!r[index++].IsNull ? r[index - 1].GetValue().ToString().Trim() : string.Empty);
						lastName = (!r[index++].IsNull ? r[index - 1].GetValue().ToString().Trim() : string.Empty);
					}
				}
			}
			catch (Exception ex)
			{
				throw  ex;
			}
			finally
			{
                if (dbClient != null)
                    dbClient.Dispose();
			}

		}
		
		/// <summary>
		/// Returns in-use template sets as {set_id, set_name} pairs sorted by name, or null when
		/// there are none, because BuildDoubleArray maps an empty list to null.
		/// </summary>
		public string[][] GetTemplateSets()
		{
			
			// Only rows with in_use_ind equal to 'N' are excluded; a null in_use_ind is also
			// filtered out because the != comparison is not true for null.
			string sql = "SELECT set_id,set_name from template_sets WHERE in_use_ind!='N' ORDER BY set_name asc ";

			ArrayList templateSets = new ArrayList();
            DatabaseClient dbClient =null;
			try
			{
				dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);
				using (SmartDataReader r = new SmartDataReader(sql, dbClient))
				{
					while (r.Read())
					{
						int index = 0;
						// Instantiate a new object to hold data temporarily
                        string[] templateSet = {
												   (!r[index++].IsNull?r[index-1].GetGuid().ToString():string.Empty),
												   (!r[index++].IsNull?r[index-1].GetValue().ToString().Trim():string.Empty)
											   };
						templateSets.Add(templateSet);
					}
				}

				// set_id is read as a Guid, so each first element is the Guid's string form and
				// the second element is the trimmed name.
				return this.BuildDoubleArray(templateSets);
			}
			catch (Exception e)
			{
				throw new Exception("Fail to retrieve template sets.",e);
			}
			finally
			{
                if (dbClient != null)
                    dbClient.Dispose();
			}

		}
		
		/// <summary>
		/// Changes document_name for the given format_id, then updates its modify timestamp and
		/// modifier, so the rename is visible in modify-ordered views.
		/// </summary>
		public void RenameDocument(DocumentInfo dInfo)
		{
			try
			{
				string sql = "UPDATE document_mstr SET document_name = '" + EscapeSql(dInfo.Title) + "' WHERE format_id ='" + EscapeSql(dInfo.Id) + "' ";
				_SqlDB.ExecuteNonQuery(sql);
				// TouchDocument runs as a separate statement; if it fails, the new name is already
				// written.
				this.TouchDocument(dInfo.Id);
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		/// <summary>
		/// Updates the security_items description for the document's perm_pos under the configured
		/// document security id and item type.
		/// </summary>
		private void RenameDocumentSecurityEntry(DocumentInfo dInfo)
		{
			int result = 0;
			string sql = "UPDATE security_items SET description = '" + EscapeSql(dInfo.Title) + "' " + 
						 "WHERE perm_pos = '" + dInfo.SecurityPermPos + "' AND id_2='" + GlobalSettings.DocumentDbSecurityId + "' AND item_type='" + GlobalSettings.DocumentDbSecurityItemType + "' ";
			try
			{
				result = _SqlDB.ExecuteNonQuery(sql);
				// Zero matching rows is treated as an error, so a document without a security
				// entry makes the rename fail here.
				if (result < 1) throw new Exception("Fail to update security for newly renamed document [" + dInfo.Title + "].");
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}
		
		/// <summary>
		/// Clears the lock flag and lock owner without checking who holds the lock, so any caller
		/// can release any document.
		/// </summary>
		public void UnLockDocument(string documentId)
		{
			try
			{

				string sql = "UPDATE document_mstr set locked_ind='N', locked_by=null WHERE format_id='" + EscapeSql(documentId) + "'";
				_SqlDB.ExecuteNonQuery(sql);
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}
		
		/// <summary>
		/// True when a non-deleted document with exactly this name is linked to the folder through
		/// document_folder_xref. Only the first row is read, so duplicates do not matter.
		/// </summary>
		public bool DoesDocumentExistInFolder(string sTitle, string folder_id)
		{
			DatabaseClient dbClient = null;
			try
			{
				string sql = "SELECT dm.format_id "+ 
							"FROM document_folder_xref dfx,document_mstr dm "+ 
							"WHERE dfx.format_id=dm.format_id AND " + 
							"dm.delete_ind!='Y' AND dm.document_name='" + EscapeSql(sTitle) + "' AND dfx.folder_id='" + EscapeSql(folder_id) + "'";
				dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);
				using (SmartDataReader r = new SmartDataReader(sql, dbClient))
				{
					
					if (r.Read())
					{
						return true;
					}
					else
					{
						return false;
					}
				}
			}
			catch (Exception ex)
			{
				throw ex;
			}
			finally
			{
                if (dbClient != null)
                    dbClient.Dispose();
			}
		}

		/// <summary>
		/// Reports whether locked_ind is 'Y' for the document and passes back the locking user id
		/// as text through the ref parameter.
		/// </summary>
		public bool IsDocumentLocked(string documentId, ref string user)
		{
			DatabaseClient dbClient = null;
			try
			{
				dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);
				string sql = "SELECT locked_ind,locked_by FROM document_mstr WHERE format_id='" + EscapeSql(documentId) + "'";
				bool isLocked = false;
				using (SmartDataReader r = new SmartDataReader(sql, dbClient))
				{
					if (r.Read())
					{


						// Any value other than 'Y', including null, counts as unlocked; an unknown
						// document id also returns false.
						isLocked = (!r[0].IsNull?r[0].GetString()=="Y":false);
						// user is only assigned when the document row exists; for an unknown id
						// the caller's value is left unchanged.
						user = (!r[1].IsNull?r[1].GetInt32().ToString():string.Empty);
					}
				}
				return isLocked;
			}
			catch (Exception ex)
			{
				throw  ex;
			}
			finally
			{
                if (dbClient != null)
                    dbClient.Dispose(); 
			}
		}

		/// <summary>
		/// Loads one document_mstr row into a DocumentInfo without its binary content, or returns
		/// null when the format_id is not found. DeleteDocument relies on that null.
		/// </summary>
		public DocumentInfo GetDocumentInfo(string documentId)
		{
			DocumentInfo dInfo = null;
			string sql = "SELECT enterprise_id,practice_id,doc_compile_id,document_name,used_ind,delete_ind,"+
						  "description,locked_ind,locked_by,security_permpos,created_by,modified_by,"+
						  "create_timestamp,modify_timestamp,BinaryType " + 
						  " FROM   document_mstr WHERE format_id='" + EscapeSql(documentId) + "'";
            DatabaseClient dbClient =null;
			try
			{
                dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);
				using (SmartDataReader r = new SmartDataReader(sql, dbClient))
				{
					if (r.Read())
					{
                        dInfo = new DocumentInfo();
						int index = 0;

						dInfo.Id = documentId;
						dInfo.EnterpriseId	=(!r[index++].IsNull?r[index-1].GetString():string.Empty);
						dInfo.PracticeId = (!r[index++].IsNull?r[index-1].GetString():string.Empty);
						dInfo.CompileDocumentId = (!r[index++].IsNull?r[index-1].GetGuid().ToString():string.Empty);
						dInfo.Title	=(!r[index++].IsNull?r[index-1].GetString():string.Empty);
						// CanDelete is true only when used_ind is exactly 'N'; null or any other
						// value makes the document non-deletable.
						dInfo.CanDelete	=(!r[index++].IsNull?r[index-1].GetString()=="N":false); 
						dInfo.Deleted = (!r[index++].IsNull?r[index-1].GetString()=="Y":false);
						dInfo.Description = (!r[index++].IsNull?r[index-1].GetString():string.Empty);
						dInfo.Locked = (!r[index++].IsNull?r[index-1].GetString()=="Y":false); 	
						dInfo.LockedBy = (!r[index++].IsNull?r[index-1].GetInt32():0);
						dInfo.SecurityPermPos  = (!r[index++].IsNull?r[index-1].GetInt32():0);
						dInfo.CreatedBy   = (!r[index++].IsNull?r[index-1].GetInt32():0);
						dInfo.ModifiedBy    = (!r[index++].IsNull?r[index-1].GetInt32():0);
						// Both timestamps are read without a null check, unlike the other columns.
						dInfo.CreateTimestamp= r[index++].GetDateTime();
						dInfo.ModifyTimestamp	= r[index++].GetDateTime(); 
						dInfo.BinaryType = (!r[index++].IsNull?r[index-1].GetString():string.Empty);
					}
				}

				return dInfo;
			}
			catch (Exception ex)
			{
				throw  ex;
			}
			finally
			{
                if (dbClient != null)
                    dbClient.Dispose(); 

			}
		}

		

		/// <summary>
		/// Like GetDocumentInfo, but also loads compile status, the first linked folder and the
		/// content size, and builds a display path from the folder chain.
		/// </summary>
		public DocumentInfo GetAllDocumentInfo(string documentId)
		{
			DocumentInfo dInfo = null;
			string folderId = string.Empty;

            // Both joins are LEFT OUTER, so a document with no folder or no compiled copy still
            // returns one row with nulls in those columns. A document linked to several folders
            // returns one row per folder, and only the first row read is used.
            string sql = @"SELECT 
                            document_mstr.enterprise_id
                            ,document_mstr.practice_id
                            ,document_mstr.doc_compile_id
                            ,document_mstr.document_name
                            ,document_mstr.used_ind
                            ,document_mstr.delete_ind
                            ,document_mstr.description
                            ,document_mstr.locked_ind
                            ,document_mstr.locked_by
                            ,document_mstr.security_permpos
                            ,document_mstr.created_by
                            ,document_mstr.modified_by
                            ,document_mstr.create_timestamp
                            ,document_mstr.modify_timestamp
                            ,document_mstr.BinaryType
                            ,document_mstr.BinaryData

                            ,document_compile_mstr.modify_timestamp as compiled_date
                            ,document_compile_mstr.modified_by as compiled_by
                            ,document_folder_xref.folder_id

                            FROM document_mstr 

                            LEFT OUTER JOIN  document_folder_xref ON document_folder_xref.format_id=document_mstr.format_id
                            LEFT OUTER JOIN document_compile_mstr ON document_compile_mstr.doc_compile_id = document_mstr.doc_compile_id
                            WHERE document_mstr.format_id='" + EscapeSql(documentId) + "' ";

			DatabaseClient dbClient = null;

			try
			{
                dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);
                using (SmartDataReader readerHandle = new SmartDataReader(sql, dbClient))
				{
					// Column order here must match the SELECT list exactly, because fields are
					// read by position.
					if (readerHandle.Read())
					{
						dInfo = new DocumentInfo();
						int index = 0;
                        dInfo.Id=documentId;
                        dInfo.EnterpriseId=(!readerHandle[index++].IsNull ? readerHandle[index - 1].GetString() : string.Empty);
                        dInfo.PracticeId=(!readerHandle[index++].IsNull ? readerHandle[index - 1].GetString() : string.Empty);
                        dInfo.CompileDocumentId=(!readerHandle[index++].IsNull ? readerHandle[index - 1].GetGuid().ToString() : string.Empty);
                        dInfo.Title=(!readerHandle[index++].IsNull ? readerHandle[index - 1].GetString() : string.Empty);
                        dInfo.CanDelete=(!readerHandle[index++].IsNull ? readerHandle[index - 1].GetString() == "N" : false);
                        dInfo.Deleted=(!readerHandle[index++].IsNull ? readerHandle[index - 1].GetString() == "Y" : false);
                        dInfo.Description=(!readerHandle[index++].IsNull ? readerHandle[index - 1].GetString() : string.Empty);
                        dInfo.Locked=(!readerHandle[index++].IsNull ? readerHandle[index - 1].GetString() == "Y" : false);
                        dInfo.LockedBy=(!readerHandle[index++].IsNull ? readerHandle[index - 1].GetInt32() : 0);
                        dInfo.SecurityPermPos=(!readerHandle[index++].IsNull ? readerHandle[index - 1].GetInt32() : 0);
                        dInfo.CreatedBy=(!readerHandle[index++].IsNull ? readerHandle[index - 1].GetInt32() : 0);
                        dInfo.ModifiedBy=(!readerHandle[index++].IsNull ? readerHandle[index - 1].GetInt32() : 0);
                        dInfo.CreateTimestamp=readerHandle[index++].GetDateTime();
                        dInfo.ModifyTimestamp=readerHandle[index++].GetDateTime();
                        dInfo.BinaryType=(!readerHandle[index++].IsNull ? readerHandle[index - 1].GetString() : string.Empty);
                        // BinaryData is selected only to measure its length, which ties the size
                        // to the stored bytes rather than to a size column.
                        dInfo.BinaryData=(!readerHandle[index++].IsNull ? (byte[])readerHandle[index - 1].GetValue() : null);
                        // When no compiled copy exists, CompiledTimestamp becomes
                        // DateTime.MinValue and CompiledBy becomes 0.
                        dInfo.CompiledTimestamp=(!readerHandle[index++].IsNull ? readerHandle[index - 1].GetDateTime() : DateTime.MinValue);
                        dInfo.CompiledBy=(!readerHandle[index++].IsNull ? readerHandle[index - 1].GetInt32() : 0);
                        folderId=(!readerHandle[index++].IsNull ? readerHandle[index - 1].GetString() : string.Empty);

					}
				}

                if (dInfo != null)
                {
                    // The path lookup runs after the reader's using block has ended, so it reads
                    // through the separate NGDB connection.
                    dInfo.DocumentPath = GetDocumentPath(folderId);

                    if (dInfo.BinaryData != null)
                    {
                        dInfo.DocumentSize = dInfo.BinaryData.Length;
                        // The bytes are dropped once counted, so the returned DocumentInfo never
                        // carries the document content. For example, a 20480-byte blob sets
                        // DocumentSize to 20480 and BinaryData to null.
                        dInfo.BinaryData = null;
                    }
                    else
                    {
                        dInfo.DocumentSize = 0;
                    }
                }

				return dInfo;
			}
			catch(Exception ex)
			{
				throw new Exception("Fail to get document information from database.", ex);
			}
			finally
			{
                if (dbClient != null)
                    dbClient.Dispose(); 
			}
		}

        /// <summary>
        /// Joins the folder names from root to leaf with backslashes. For example, ["Document
        /// Folders", "Clinical", "Notes"] gives "\\Document Folders\Clinical\Notes" with two
        /// leading backslashes, while an empty chain gives an empty string.
        /// </summary>
        public string GetDocumentPath(string folderId)
        {
            ArrayList folders = GetParentFolders(folderId);
            string path = string.Empty;
            for (int i=0; i<folders.Count; i++)
            {
                path += "\\" + folders[i].ToString();
            }
            // Every segment already starts with one backslash, so this adds a second one in front
            // of the whole path, but only when there is at least one segment.
            if (path.Length > 0) path = "\\" + path;
            return path;
        }

        /// <summary>
        /// Returns the folder names from the root down to folderId as an ordered ArrayList. The
        /// whole folder and template-set table is loaded once and walked in memory.
        /// </summary>
        public ArrayList GetParentFolders(string folderId)
        {
            ArrayList folders = new ArrayList();

		    //The below sql operation will union data from document_folders and Template sets
		    //In other words, The template will be thr root folder of the document.
		    string sql = @"select 
                                folder_id
                                ,folder_name
                                ,folder_parent_id
                                from document_folders 
                                where 
                                delete_ind<>'Y' 
                                and delete_ind <>'y' 

                                union

                                select 
                                set_id as folder_id
                                ,set_name as folder_name
                                ,null as folder_parent_id  
                                from template_sets 
                                where 
                                in_use_ind <>'n' 
                                and in_use_ind <>'N'";

            try
            {
                DataSet ds = new DataSet();
                _SqlDB.FillDataSet(sql, ref ds);
                // If the fill yields no table, the list stays empty and the path becomes an empty
                // string.
                if (ds != null && ds.Tables.Count > 0)
                {
                    this.GetParentFolders(ref folders, ds.Tables[0], folderId);
                }

            }
            catch (Exception ex)
            {
                throw ex;
            }

            return folders;
        }
        /// <summary>
        /// Walks upward by parent id and inserts each name at position 0, so the list ends up
        /// ordered root first. For example, Notes (parent Clinical), Clinical (parent template set
        /// T) and T (null parent) give ["Template Sets", T's name, "Clinical", "Notes"]. The walk
        /// stops at a null id, at an id missing from the table, or at one of the two root markers.
        /// </summary>
        private void GetParentFolders(ref ArrayList al, DataTable dt, string folderId)
        {
            if (folderId != null)
            {
                // A parent id equal to Guid.Empty marks the top of the document-folder tree, so
                // the fixed "Document Folders" label becomes the root segment.
                if (folderId == System.Guid.Empty.ToString())
                {
                    al.Insert(0, "Document Folders");
                    return;
                }
                else if (folderId == System.DBNull.Value.ToString())
                {
                    al.Insert(0, "Template Sets");
                    return;
                }
                else
                {

                    // The id is placed directly into the DataTable filter expression, so it must
                    // be a plain id string with no quotes in it.
                    DataRow[] dataRows = dt.Select("folder_id='" + folderId + "'");
                    if (dataRows != null && dataRows.Length > 0)
                    {
                        // The parent is read before the name is inserted; only the first matching
                        // row is used if the union contains the same id twice.
                        string parentId = dataRows[0]["folder_parent_id"].ToString();
                        al.Insert(0, dataRows[0]["folder_name"].ToString());
                        // Recursion depth equals the folder depth; a parent cycle in the data
                        // would keep recursing, because no visited set is kept.
                        GetParentFolders(ref al, dt, parentId);
                    }
                }
            }
        }

		/// <summary>
		/// Loads a macro from macro_master joined to fields_master, plus its macro_trans rows
		/// ordered by field_value. It returns null for an empty id or an unknown macro.
		/// </summary>
		public PropertyMacroInfo GetPropertyMacroInfo(string macroId)
		{
			PropertyMacroInfo mInfo = null;

			// Null and empty ids return null without touching the database, before any padding is
			// applied.
			if (macroId == null || macroId.Length == 0) return null; 

			// The padded id is both used in the queries and stored as mInfo.Id, so callers get
			// back the padded form rather than what they passed in.
			macroId = Utilities.PadMacroId(macroId);
			//Get Simple Macro Info
	
			string sql = "SELECT m.field_id, m.macro_name, m.macro_desc, m.macro_category, m.fm_macro, m.leading_txt, m.trailing_txt, m.macro_subtype, m.field_mask, m.created_by, m.create_timestamp, m.modified_by, m.modify_timestamp,fm.table_name,fm.field_name FROM macro_master m,fields_master fm where m.field_id = fm.field_id AND m.macro_id = '" + EscapeSql(macroId) + "' ";
            DatabaseClient dbClient = null;

			try
			{
				
                dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);
				using (SmartDataReader r = new SmartDataReader(sql, dbClient))
				{
					if (r.Read())
					{
						mInfo = new PropertyMacroInfo();
						int index = 0;

						mInfo.Id		    = macroId ;
						mInfo.FieldId	    = (!r[index++].IsNull?r[index-1].GetString():string.Empty);
						mInfo.Name	        = (!r[index++].IsNull?r[index-1].GetString():string.Empty);
						mInfo.Description   = (!r[index++].IsNull?r[index-1].GetString():string.Empty);
						mInfo.Category	    = (!r[index++].IsNull?r[index-1].GetString().Trim():string.Empty);
						mInfo.IsFm   	    = (!r[index++].IsNull?r[index-1].GetString()=="Y":false); 
						mInfo.LeadingText   = (!r[index++].IsNull?r[index-1].GetString():string.Empty);
						mInfo.TrailingText  = (!r[index++].IsNull?r[index-1].GetString():string.Empty);
						mInfo.SubType	    = (!r[index++].IsNull?r[index-1].GetString():string.Empty);
						mInfo.FieldMask	    = (!r[index++].IsNull?r[index-1].GetString().Trim():string.Empty);
						mInfo.CreatedBy	    = (!r[index++].IsNull?r[index-1].GetInt32():0);
						mInfo.CreateTimestamp = r[index++].GetDateTime();
						mInfo.ModifiedBy	    = (!r[index++].IsNull?r[index-1].GetInt32():0);
						mInfo.ModifyTimestamp = r[index++].GetDateTime();
						mInfo.Template        = (!r[index++].IsNull?r[index-1].GetString().Trim():string.Empty); 
						mInfo.TemplateField   = (!r[index++].IsNull?r[index-1].GetString().Trim():string.Empty); 

					}
				}

                // The translation query is skipped when the macro itself was not found.
                if (mInfo == null) return null;

				// The first reader's using block has already closed it, so this second query can
				// reuse the same DatabaseClient.
				sql = "SELECT macro_id,field_value,result_type,result_key,created_by,modified_by,create_timestamp,modify_timestamp FROM macro_trans WHERE macro_id = '" + EscapeSql(macroId) + "' ORDER BY field_value ";

				ArrayList macroTransArrayList = new ArrayList();

				// Here each created and modified timestamp is read without a null check, while the
				// other columns fall back to empty string or 0.
				using (SmartDataReader r = new SmartDataReader(sql, dbClient))
				{
					while (r.Read())
					{
						MacroTransInfo mTrans = new MacroTransInfo();
						int index = 0;
						mTrans.MacroId = (!r[index++].IsNull?r[index-1].GetString():string.Empty);
						mTrans.FieldValue =(!r[index++].IsNull?r[index-1].GetString().Trim():string.Empty);
						mTrans.ResultType =(!r[index++].IsNull?r[index-1].GetString().Trim():string.Empty);
						mTrans.ResultKey  =(!r[index++].IsNull?r[index-1].GetString().Trim():string.Empty);
						mTrans.CreatedBy  =(!r[index++].IsNull?r[index-1].GetInt32():0);
						mTrans.ModifiedBy =(!r[index++].IsNull?r[index-1].GetInt32():0);
						mTrans.CreatedTime =r[index++].GetDateTime();
						mTrans.ModifiedTime =r[index++].GetDateTime();

						macroTransArrayList.Add(mTrans);
					}
				}

				// MacroTrans is assigned only when at least one translation row exists; otherwise
				// it keeps whatever value a new PropertyMacroInfo starts with.
				if (macroTransArrayList.Count > 0)
				{
					MacroTransInfo[] infos = new MacroTransInfo[macroTransArrayList.Count];
					for (int i=0; i<macroTransArrayList.Count; i++)
					{
						infos[i]=(MacroTransInfo)macroTransArrayList[i];
					}
					mInfo.MacroTrans = infos;
				}
                // "^b" in the leading and trailing text is turned into a plain space, for example
                // "Dr.^b" becomes "Dr. ".
                mInfo.LeadingText = mInfo.LeadingText.Replace("^b", " ");
                mInfo.TrailingText = mInfo.TrailingText.Replace("^b", " ");
                return mInfo;
			}			
			catch (Exception ex)
			{
				throw ex;
			}
			finally
			{
                if (dbClient != null)
                    dbClient.Dispose(); 
			}

		}

		/// <summary>
		/// Loads every macro whose macro_type is 'PROPERTY', together with its field's table name,
		/// field name and field type and any template file from doc_properties.
		/// </summary>
		public PropertyMacroInfo[] GetAllPropertyMacroInfos()
		{
			//Get Simple Macro Info
            string sql = @"SELECT 
                            m.macro_name
                            , m.field_id
                            , m.leading_txt
                            , m.trailing_txt
                            , m.macro_id
                            , m.fm_macro
                            , m.macro_type
                            , m.macro_subtype
                            , m.field_mask
                            , f.table_name
                            , f.field_name
                            , f.field_type
                            , dp.template_file
                            , m.macro_desc

                            FROM macro_master m
                             
                            INNER JOIN fields_master f ON f.field_id = m.field_id 
                            LEFT OUTER JOIN  doc_properties dp ON dp.macro_id = m.macro_id 

                            WHERE m.macro_type = 'PROPERTY' ";
			// Because of the LEFT OUTER JOIN on doc_properties, a macro linked to several
			// templates appears once per template row, and macros with no template get an empty
			// TemplateFile.
			DatabaseClient dbClient = null;
			ArrayList macroArrayList = new ArrayList();
			PropertyMacroInfo macroInfo = null;

			try
			{
				
				dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);
				using (SmartDataReader r = new SmartDataReader(sql, dbClient))
				{
					while (r.Read())
					{
						macroInfo = new PropertyMacroInfo();
						int index = 0;
						macroInfo.Name			= (!r[index++].IsNull?r[index-1].GetString().Trim():string.Empty);
						macroInfo.FieldId               = (!r[index++].IsNull?r[index-1].GetString().Trim():string.Empty);
						macroInfo.LeadingText     = (!r[index++].IsNull?r[index-1].GetString().Trim():string.Empty);
						macroInfo.TrailingText	= (!r[index++].IsNull?r[index-1].GetString().Trim():string.Empty);
						macroInfo.Id		= (!r[index++].IsNull?r[index-1].GetString().Trim():string.Empty);
						macroInfo.IsFm		= (!r[index++].IsNull?r[index-1].GetString()=="Y":false);					
						macroInfo.Type		= (!r[index++].IsNull?r[index-1].GetString().Trim():string.Empty);
						macroInfo.SubType		= (!r[index++].IsNull?r[index-1].GetString().Trim():string.Empty);
						macroInfo.FieldMask		= (!r[index++].IsNull?r[index-1].GetString().Trim():string.Empty);
						macroInfo.Template		= (!r[index++].IsNull?r[index-1].GetString().Trim():string.Empty);
						macroInfo.TemplateField	= (!r[index++].IsNull?r[index-1].GetString().Trim():string.Empty);
						macroInfo.TemplateFieldType	= (!r[index++].IsNull?r[index-1].GetString().Trim():string.Empty);
						macroInfo.TemplateFile	= (!r[index++].IsNull?r[index-1].GetString().Trim():string.Empty);
						macroInfo.Description	= (!r[index++].IsNull?r[index-1].GetString().Trim():string.Empty);
						macroArrayList.Add(macroInfo);
					}
				}
				
				// Unlike the folder and template methods, this returns an empty array rather than
				// null when no property macros exist.
				PropertyMacroInfo[] macroInfos = new PropertyMacroInfo[macroArrayList.Count];

				for (int i=0; i<macroArrayList.Count; i++)
				{
					macroInfos[i]=(PropertyMacroInfo)macroArrayList[i];
					// Text here is trimmed before the "^b" replacement, so a trailing "^b" still
					// becomes a trailing space in the result.
					macroInfos[i].LeadingText = macroInfos[i].LeadingText.Replace("^b", " ");
					macroInfos[i].TrailingText = macroInfos[i].TrailingText.Replace("^b", " ");
				}

				return macroInfos;
			}
			catch (Exception ex)
			{
				throw ex;
			}
			finally
			{
                if (dbClient != null)
                    dbClient.Dispose();
			}
		}

		/// <summary>
		/// Returns all doc_properties rows whose template_file equals the given name, in database
		/// order. When none match, the list is empty rather than null.
		/// </summary>
		public System.Collections.Generic.List<PropertyMacroInfo.DocProperties> GetDocProperties(string sDocumentName)
		{
			DatabaseClient dbClient = null;

			try
			{
				System.Collections.Generic.List<PropertyMacroInfo.DocProperties> al = new System.Collections.Generic.List<PropertyMacroInfo.DocProperties>();

				string sql = "SELECT template_file, property_name, property_value, macro_id "+
							"FROM doc_properties " +
							"WHERE template_file='" + EscapeSql(sDocumentName) + "'";

				dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);
				using (SmartDataReader r = new SmartDataReader(sql, dbClient))
				{
					while (r.Read())
					{
						PropertyMacroInfo.DocProperties p =  new PropertyMacroInfo.DocProperties();
						p.TemplateFile = (!r[0].IsNull?r[0].GetString():string.Empty);
						p.PropertyName = (!r[1].IsNull?r[1].GetString():string.Empty);
						p.PropertyValue = (!r[2].IsNull?r[2].GetString():string.Empty);
						p.MacroId = (!r[3].IsNull?r[3].GetString():string.Empty);
						al.Add(p);

					}
				}
				// Null columns become empty strings, so every DocProperties entry has non-null
				// text fields.
				return al;
			}
			catch (Exception ex)
			{
				throw new Exception("Fail to get document properties",ex);
			}
			finally
			{
                if (dbClient != null)
                    dbClient.Dispose(); 
			}
		}
		
		/// <summary>
		/// Soft delete marks the row deleted and renames it; permanent delete removes the compiled
		/// copy and the document_mstr row. Both paths then mark the security entry deleted and
		/// remove all folder links, and any failure stops the remaining steps.
		/// </summary>
		public void DeleteDocument(string documentId, bool bPermanent)
		{
			// Loading the document first provides its title, compile id and perm_pos for the later
			// steps, and turns an unknown id into an explicit error.
			DocumentInfo dInfo = GetDocumentInfo(documentId);

			if (dInfo == null)
			{
				throw new Exception("Document cannot be deleted because it does not exist.");
			}

			try
			{
				// A second soft delete of an already deleted document does nothing at all, but a
				// permanent delete of it still goes ahead.
				if (dInfo.Deleted && !bPermanent) return;
				string sql = String.Empty;
				if (!bPermanent)
				{
					// The current local time is appended to the title, for example "Visit Note"
					// becomes "Visit Note [.<date and time>.]". The local date format decides the
					// exact text.
					dInfo.Title = dInfo.Title + " [." + System.DateTime.Now.ToString() + ".]";

					sql = "UPDATE document_mstr SET delete_ind = 'Y',document_name='" + EscapeSql(dInfo.Title) + "' WHERE format_id ='" + EscapeSql(documentId) + "' ";
					_SqlDB.ExecuteNonQuery(sql);
					this.TouchDocument(documentId);
				}
				else
				{
					// The compiled copy is deleted before the document row; if no compiled row is
					// affected, DeleteCompiledDocument throws and the document row is kept.
					if (dInfo.CompileDocumentId != string.Empty)
					{
						this.DeleteCompiledDocument(dInfo.CompileDocumentId);
					}

					// The permanent path does not call TouchDocument, because the row it would
					// update is being removed.
					sql = "DELETE document_mstr WHERE format_id='" + EscapeSql(documentId) + "' ";
					_SqlDB.ExecuteNonQuery(sql);
				}

				//Above operation will remove the document from the document_mstr table
				//Now we also need to remove the document from actor-target list
				this.RemoveDocumentFromSecurity(dInfo);
				//Remove this document from all folders
				this.RemoveDocumentFromAllFolders(dInfo.Id);
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}
		
		/// <summary>
		/// Marks the security_items entry as deleted rather than removing it. The entry is matched
		/// on perm_pos and on a description equal to the document id.
		/// </summary>
		public void RemoveDocumentFromSecurity(DocumentInfo dInfo)
		{
			try
			{
				// Just remove that security entry. Don't care about all stuff under that entry.
				String sql = "UPDATE security_items SET delete_ind='Y' WHERE perm_pos='" + dInfo.SecurityPermPos  + "' " + 
					"AND description='" + EscapeSql(dInfo.Id) + "' ";
				// This uses the document id as the description match, while
				// RenameDocumentSecurityEntry writes the title into that column, so an entry
				// updated by that method no longer matches here.
				_SqlDB.ExecuteNonQuery(sql);
                //Security cleanup of this entry is done in Settings/GalraNo Security
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}
		
		/// <summary>
		/// Removes the document_compile_mstr row for the compile id. Zero affected rows is treated
		/// as an error, which is how DeleteDocument stops a permanent delete.
		/// </summary>
		public void DeleteCompiledDocument(string sId)
		{
			try
			{
				string sql = "DELETE document_compile_mstr WHERE doc_compile_id = '" + EscapeSql(sId) + "' ";
				int i = _SqlDB.ExecuteNonQuery(sql);
				// Any count of 1 or more is accepted, so duplicate compile rows are all removed
				// without error.
				if (i <= 0)
				{
					throw new Exception("Fail to delete compiled document from database.");
				}
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		/// <summary>
		/// True when at least one non-deleted document has exactly this name. Soft-deleted
		/// documents do not count because their delete_ind is 'Y'.
		/// </summary>
		public bool DoesDocumentNameExist(string sTitle)
		{
			DatabaseClient dbClient =null;
			try
			{
				string sql = "SELECT format_id FROM document_mstr WHERE delete_ind!='Y' AND document_name='" + EscapeSql(sTitle) + "' ";
				dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);
				using (SmartDataReader r = new SmartDataReader(sql, dbClient))
				{

					if (r.Read())
					{
						return true;
					}
					else
					{
						return false;
					}
				}
			}
			catch (Exception ex)
			{
				throw ex;
			}
			finally
			{
                if (dbClient != null)
                    dbClient.Dispose(); 
			}
		}

		/// <summary>
		/// Same check as the single-argument overload, but it also returns the trimmed format_id of
		/// the first match through sId.
		/// </summary>
		public bool DoesDocumentNameExist(string sTitle, ref string sId)
		{
            DatabaseClient dbClient = null;
			try
			{
				sId = string.Empty;
				string sql = "SELECT format_id FROM document_mstr WHERE delete_ind!='Y' AND document_name='" + EscapeSql(sTitle) + "' ";
                dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);
				using (SmartDataReader r = new SmartDataReader(sql, dbClient))
				{
					if (r.Read())
					{
						// sId is cleared first, so a false result always leaves it empty; with
						// several matches, only the first one read is returned.
						sId = (!r[0].IsNull?r[0].GetString().Trim():string.Empty);

						return true;
					}
					else
					{
						return false;
					}
				}
			}
			catch (Exception ex)
			{
				throw ex;
			}
			finally
			{
                if (dbClient != null)
                    dbClient.Dispose(); 
			}
		}

		/// <summary>
		/// Sets modify_timestamp to the database server's current time and modified_by to the
		/// current user for one document.
		/// </summary>
		private void TouchDocument(string documentId)
		{
			try
			{

				// {fn now()} is the ODBC escape for the current timestamp, so the time comes from
				// the database server rather than the client clock.
				string sql = "UPDATE document_mstr set modify_timestamp={fn now()},modified_by='" + GlobalSettings.UserId + "' WHERE format_id='" + EscapeSql(documentId) + "'";
				_SqlDB.ExecuteNonQuery(sql);
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}
		#endregion

		#region Document Folder Xref Functions

		/// <summary>
		/// Links a document to a folder under the current enterprise, practice and user, with both
		/// timestamps set on the server. Nothing here checks whether the link already exists.
		/// </summary>
		public void AddDocumentToFolder(string documentId, string folderId)
		{
			//Insert into document folder cross reference
			try
			{
				// The column order and the VALUES order must stay aligned, because both are
				// written out by hand.
				string sql = "INSERT INTO document_folder_xref "+ 
							"(enterprise_id,practice_id,folder_id,format_id,created_by,modified_by,create_timestamp,modify_timestamp) " + 
							"VALUES " +
							"('" + GlobalSettings.EnterpriseId + "','" + GlobalSettings.PracticeId + "','" + EscapeSql(folderId) + "','" + EscapeSql(documentId) + "','" + GlobalSettings.UserId + "','" + 
							GlobalSettings.UserId + "',{fn now()},{fn now()} ) ";
				_SqlDB.ExecuteNonQuery(sql);
			}
			catch (Exception ex)
			{
				throw new Exception("Fail to add document to folder.", ex);
			}
		}
						
		/// <summary>
		/// Removes one specific document-to-folder link; other folder links for the document are
		/// kept.
		/// </summary>
		public void RemoveDocumentFromFolder(string documentId, string folderId)
		{
			try
			{
				string sql = "DELETE document_folder_xref WHERE " + 
							 "format_id='" + EscapeSql(documentId) + "' AND folder_id='" + EscapeSql(folderId) + "' ";
				_SqlDB.ExecuteNonQuery(sql);
			}
			catch (Exception ex)
			{
				throw new Exception("Fail to remove document from folder.", ex);
			}

		}
		
		//Used to delete document from all folder, called by delete or rename document!

		public void RemoveDocumentFromAllFolders(string documentId)
		{
			try
			{
				// Removes every folder link for the document; DeleteDocument calls this as its
				// last step.
				string sql = "DELETE document_folder_xref WHERE format_id='" + EscapeSql(documentId) + "' ";
				_SqlDB.ExecuteNonQuery(sql);
			}
			catch (Exception ex)
			{
				throw new Exception("Fail to remove document from all folders.", ex);
			}
		}

		/// <summary>
		/// Counts the folder links for a document, which is 0 when it is in no folder.
		/// </summary>
		public int GetDocumentFolderCount(string documentId)
		{
            DatabaseClient dbClient =null;

			try
			{
				int count = 0;
				string sql = "SELECT COUNT(*) FROM document_folder_xref WHERE format_id='" + EscapeSql(documentId) + "' ";
				dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);
				using (SmartDataReader r = new SmartDataReader(sql, dbClient))
				{
					if (r.Read())
					{
							
						// COUNT(*) always returns one row, so the 0 default only applies if that
						// value comes back null.
						count = (!r[0].IsNull?r[0].GetInt32():0);
					}
				}
				

				return count;
			}
			catch (Exception ex)
			{
				throw new Exception("Fail to get document folder count.", ex);
			}
			finally
			{
                if (dbClient != null)
                    dbClient.Dispose(); 
			}

		}
		#endregion

		#region Document Folders Functions

		/// <summary>
		/// Moves a folder by rewriting its folder_parent_id; no check against moving a folder under
		/// its own descendant is made here.
		/// </summary>
		public void ChangeFolderParent(string currentFolderId, string newParentFolderId)
		{
			try
			{
				string sql = "UPDATE document_folders SET folder_parent_id='" + EscapeSql(newParentFolderId) + "' WHERE folder_id='" + EscapeSql(currentFolderId) + "' ";
				_SqlDB.ExecuteNonQuery(sql);
			}
			catch (Exception ex)
			{
				throw new Exception("Fail to change folder parent.", ex);
			}
		}

		/// <summary>
		/// Returns the non-deleted direct children of a folder, sorted by name, as 12-element
		/// string rows, or null when there are none.
		/// </summary>
		public string[][] GetFolders(string folderId)
		{
			ArrayList folders = new ArrayList();
			// folder_id != folderId keeps a folder that names itself as its own parent out of its
			// own child list.
			string sql = "SELECT enterprise_id,practice_id,folder_id,folder_parent_id,  folder_name,description,delete_ind,security_permpos,created_by,  modified_by,create_timestamp,modify_timestamp  FROM   document_folders  WHERE  folder_parent_id='" + EscapeSql(folderId) + "' AND folder_id!='" + EscapeSql(folderId) + "' AND delete_ind <> 'Y' ORDER BY folder_name "; 
            DatabaseClient dbClient = null;
			try
			{
                dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);
				using (SmartDataReader r = new SmartDataReader(sql, dbClient))
				{
					while (r.Read())
					{
						// Row layout: 0 enterprise, 1 practice, 2 folder id, 3 parent id, 4 name,
						// 5 description, 6 deleted as "Yes"/"No", 7 perm_pos, 8 created_by, 9
						// modified_by, 10 created time, 11 modified time. Callers index into these
						// positions.
						int index = 0;
						// Instantiate a new object to hold data temporarily
                        string[] folder = {(!r[index++].IsNull?r[index-1].GetString():string.Empty),
							                  (!r[index++].IsNull?r[index-1].GetString():string.Empty),
							                  (!r[index++].IsNull?r[index-1].GetGuid().ToString():string.Empty),
                                              (!r[index++].IsNull?r[index-1].GetGuid().ToString():string.Empty),  
							                  (!r[index++].IsNull?r[index-1].GetString():string.Empty),
							                  (!r[index++].IsNull?r[index-1].GetString():string.Empty),  
							                  (!r[index++].IsNull?r[index-1].GetString()=="Y"?"Yes":"No":"No"),   
							                  (!r[index++].IsNull?r[index-1].GetInt32().ToString():string.Empty),
							                  (!r[index++].IsNull?r[index-1].GetInt32().ToString():string.Empty),    
							                  (!r[index++].IsNull?r[index-1].GetInt32().ToString():string.Empty),  
							                  (!r[index++].IsNull?r[index-1].GetDateTime().ToString():string.Empty),
							                  (!r[index++].IsNull?r[index-1].GetDateTime().ToString():string.Empty)     };


						folders.Add(folder);
					}
				}
				// Dates become text through DateTime.ToString, so their format follows the current
				// culture.
				return this.BuildDoubleArray(folders);
			}
			catch (Exception ex)
			{
				throw ex;
			}
			finally
			{
                if (dbClient != null)
                    dbClient.Dispose(); 
			}
		}
						
		/// <summary>
		/// Lists the non-deleted documents linked to a folder, sorted by name, with their lock
		/// state and compile status, or null when the folder has none.
		/// </summary>
		public string[][] GetDocumentsInFolder(string folderId)
		{
			ArrayList folders = new ArrayList();

			// The explicit LEFT JOIN to document_compile_mstr keeps documents that have never been
			// compiled; the comma join to document_folder_xref combined with the WHERE clause
			// restricts the result to the one folder.
			string sql = "SELECT dm.enterprise_id,dm.practice_id,dm.format_id,   dm.document_name,dm.used_ind,dm.delete_ind,dm.locked_ind,dm.locked_by,dm.created_by,   dm.modified_by,dm.create_timestamp,dm.modify_timestamp, dfx.folder_id , dcm.modify_timestamp, dcm.doc_compile_id  FROM document_mstr dm LEFT JOIN document_compile_mstr dcm on dm.doc_compile_id=dcm.doc_compile_id, document_folder_xref dfx  WHERE dfx.folder_id='" + EscapeSql(folderId) + "' AND dm.format_id=dfx.format_id AND dm.delete_ind <> 'Y' ORDER BY dm.document_name "; 
            DatabaseClient dbClient =null;
			try
			{
				dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);
				using (SmartDataReader r = new SmartDataReader(sql, dbClient))
				{
					// Values are read by absolute column index. Output layout: 0 format id, 1
					// name, 2 locked "Yes"/"No", 3 locked_by, 4 created_by, 5 document modify
					// time, 6 folder id, 7 compile modify time, 8 compile id. Reordering the
					// SELECT list changes which value lands in which slot.
					while (r.Read())
					{
						// Instantiate a new object to hold data temporarily
                        string[] folder = {(!r[2].IsNull?r[2].GetGuid().ToString():string.Empty),
											(!r[3].IsNull?r[3].GetString():string.Empty),
											(!r[6].IsNull?r[6].GetString()=="Y"?"Yes":"No":"No"),
											(!r[7].IsNull?r[7].GetInt32().ToString():string.Empty),
											(!r[8].IsNull?r[8].GetInt32().ToString():string.Empty),
											(!r[11].IsNull?r[11].GetDateTime().ToString():string.Empty),
											(!r[12].IsNull?r[12].GetGuid().ToString():string.Empty),
											(!r[13].IsNull?r[13].GetDateTime().ToString():string.Empty),
											(!r[14].IsNull?r[14].GetGuid().ToString():string.Empty)};

						folders.Add(folder);

					}
				}
				return this.BuildDoubleArray(folders);

			}
			catch (Exception ex)
			{
				throw new Exception("Fail to get a list of documents in the folder",ex);
			}
			finally
			{
                if (dbClient != null)
                    dbClient.Dispose();
			}
		}

		/// <summary>
		/// True when a non-deleted folder with exactly this name already sits directly under the
		/// given parent, which makes it the sibling-name check.
		/// </summary>
		public bool DoesFolderExist(string currentFolderId, string checkFolderName)
		{
			DatabaseClient dbClient = null;
			try
			{
				string sql = "SELECT folder_id FROM document_folders WHERE folder_parent_id='" + EscapeSql(currentFolderId) + "' AND folder_name='" + EscapeSql(checkFolderName) + "' AND delete_ind <> 'Y' ";
				dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);
				using (SmartDataReader r = new SmartDataReader(sql, dbClient))
				{
					if (r.Read())
					{
						return true;
					}
					else
					{
						return false;
					}
				}
			}
			catch (Exception ex)
			{
				throw new Exception("Fail to determine if folder exists.", ex);
			}
			finally
			{
                if (dbClient != null)
                    dbClient.Dispose(); 
			}
		}

		/// <summary>
		/// Overwrites folder_name by id without checking for duplicate names among siblings; use
		/// DoesFolderExist beforehand for that.
		/// </summary>
		public void RenameFolder(FolderInfo fInfo)
		{
			try
			{
				string sql = "UPDATE document_folders SET folder_name='" + EscapeSql(fInfo.Name) + "' WHERE folder_id='" + EscapeSql(fInfo.Id) + "' ";
				_SqlDB.ExecuteNonQuery(sql);
			}
			catch (Exception ex)
			{
				throw new Exception("Fail to rename folder.", ex);
			}
		}

		/// <summary>
		/// Loads one non-deleted folder into a FolderInfo, or returns null when it is missing or
		/// marked deleted.
		/// </summary>
		public FolderInfo GetFoldersInfo(string folderId)
		{
			FolderInfo fInfo = null;
			string sql = "SELECT enterprise_id,practice_id,folder_id,folder_parent_id,  " + 
						 "folder_name,description,delete_ind,security_permpos,created_by,  " +
						 "modified_by,create_timestamp,modify_timestamp  " +
						 "FROM document_folders  "+
						 "WHERE folder_id='" + EscapeSql(folderId) + "' AND delete_ind <> 'Y' ";
            DatabaseClient dbClient =null;
			try
			{
                dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);
				using (SmartDataReader r = new SmartDataReader(sql, dbClient))
				{
					// This is a loop, not a single read, so if several rows matched, the last one
					// would win.
					while (r.Read())
					{
						int index = 0;
						fInfo = new FolderInfo();
            
						fInfo.EnterpriseId =	(!r[index++].IsNull?r[index-1].GetString():string.Empty);
						fInfo.PracticeId =	(!r[index++].IsNull?r[index-1].GetString():string.Empty);
						fInfo.Id =			(!r[index++].IsNull?r[index-1].GetGuid().ToString():string.Empty);
						fInfo.ParentId =			(!r[index++].IsNull?r[index-1].GetGuid().ToString():string.Empty);     
						fInfo.Name =			(!r[index++].IsNull?r[index-1].GetString():string.Empty);
						fInfo.Description = (!r[index++].IsNull?r[index-1].GetString():string.Empty);     
						fInfo.Deleted = (!r[index++].IsNull?r[index-1].GetString()=="Y":false);      
						fInfo.SecurityPermPos = (!r[index++].IsNull?r[index-1].GetInt32():0);     
						fInfo.CreatedBy  = (!r[index++].IsNull?r[index-1].GetInt32():0);    
						fInfo.ModifiedBy = (!r[index++].IsNull?r[index-1].GetInt32():0);	
						// Null timestamps become the client's current time, unlike the document
						// readers, which read timestamps without a null check.
						fInfo.CreateTimestamp = (!r[index++].IsNull?r[index-1].GetDateTime():DateTime.Now);	
						fInfo.ModifyTimestamp = (!r[index++].IsNull?r[index-1].GetDateTime():DateTime.Now);	
					}
				}
				return fInfo;
			}
			catch (Exception ex)
			{
				throw ex;
			}
			finally
			{
                if (dbClient != null)
                    dbClient.Dispose(); 
			}
		}

		/// <summary>
		/// Creates a new folder and returns its folder_id.
		/// </summary>
		public string CreateNewFolder(string parentFolderId, string folderName, string description)
		{
			// result is assigned only on the success path; any failure rethrows, so an unassigned
			// value is never returned.
			string result;
			try
			{
				// Create a new folder in the database.
				
				Guid genGuid = System.Guid.NewGuid();
				// The new folder id is generated on the client, so it is known and returned
				// without a second query.
				string sGuid = genGuid.ToString();
				// New folders start with delete_ind 'N' and a null security_permpos, and they
				// belong to the current enterprise, practice and user.
				string sql = " INSERT INTO document_folders (enterprise_id,practice_id,folder_id,folder_parent_id,folder_name,delete_ind,description,security_permpos,created_by,modified_by,create_timestamp,modify_timestamp)  VALUES ('" + GlobalSettings.EnterpriseId + "','" + GlobalSettings.PracticeId + "','" + sGuid + "','" + EscapeSql(parentFolderId) + "','" + EscapeSql(folderName) + "','N','" + EscapeSql(description) + "',null,'" + GlobalSettings.UserId + "','" + GlobalSettings.UserId + "',{fn now()},{fn now()}) ";
				_SqlDB.ExecuteNonQuery(sql);
				result = sGuid;
			}
			catch (Exception ex)
			{
				throw new Exception("Fail to create the new folder: " + folderName + ".", ex);
			}
			return result;
		}
		
		/// <summary>
		/// Hard-deletes only the document_folders row with this id; child folders, document links
		/// and the delete_ind flag used elsewhere are not involved.
		/// </summary>
		public void DeleteFolder(string folderId)
		{
			try
			{
				string sql = "DELETE document_folders WHERE folder_id='" + EscapeSql(folderId) + "' ";
				_SqlDB.ExecuteNonQuery(sql);
			}
			catch (Exception ex)
			{
				throw new Exception("Fail to delete folder.", ex);
			}
		}

		/// <summary>
		/// Returns the parent folder id as a Guid string, or null when the folder is not found or
		/// has no parent.
		/// </summary>
		public string GetParentFolder(string folderId)
		{
			DatabaseClient dbClient =null;
			try
			{
				string sql = "SELECT folder_parent_id FROM document_folders WHERE folder_id='" + EscapeSql(folderId) + "' ";
				string folderParentId = null;
				dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);
				using (SmartDataReader r = new SmartDataReader(sql, dbClient))
				{
					if (r.Read())
					{
						// Null is returned rather than an empty string, so callers test for null.
						folderParentId = (!r[0].IsNull?r[0].GetGuid().ToString():null);
					}
				}
				return folderParentId;
			}
			catch (Exception ex)
			{
				throw new Exception("Fail to get parent folder.", ex);
			}
			finally
			{
                if (dbClient != null)
                    dbClient.Dispose(); 

			}
		}

		/// <summary>
		/// Returns {folder id, name} pairs for every direct child in database order, or null when
		/// there are none.
		/// </summary>
		public string[][] GetChildFolders(string folderId)
		{
			DatabaseClient dbClient = null;
			try
			{
				// Unlike GetFolders, this query filters neither on delete_ind nor on the folder
				// itself, so deleted and self-parented rows are included.
				string sql = "SELECT folder_id,folder_name FROM document_folders WHERE folder_parent_id='" + EscapeSql(folderId) + "' ";
				ArrayList childFolderList = new ArrayList();
				dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);
				using (SmartDataReader r = new SmartDataReader(sql, dbClient))
				{
					while (r.Read())
					{
						string[] childFolder = { (!r[0].IsNull?r[0].GetGuid().ToString():string.Empty), 
                                                   (!r[1].IsNull?r[1].GetString():string.Empty)};
						childFolderList.Add(childFolder);
					}
				}
				return this.BuildDoubleArray(childFolderList);
			}
			catch (Exception ex)
			{
				throw new Exception("Fail to get child folders.", ex);
			}
			finally
			{
                if (dbClient != null)
                    dbClient.Dispose(); 
			}
		}
		#endregion

		#region Print Queue Functions

		/// <summary>
		/// Returns the distinct, sorted names of machines that have printers in doc_queue_printers,
		/// or null when none are configured.
		/// </summary>
		public string[] GetAvailableGenerators()
		{
			DatabaseClient dbClient = null;
			try
			{
				ArrayList generators = new ArrayList();
				// DISTINCT runs on the stored value, while trimming happens in code, so two names
				// that differ only in padding could both appear.
				string sql = "SELECT distinct machine_name FROM doc_queue_printers order by machine_name ";
						
				dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);
                using (SmartDataReader r = new SmartDataReader(sql, dbClient))
				{

					while (r.Read())
					{
						int index = 0 ;
						string machineName =( !r[index++].IsNull ? r[index-1].GetString().Trim():string.Empty);
						generators.Add(machineName);
					}
				}
				// A null name becomes an empty string here, so an empty entry can appear in the
				// list.
				return this.BuildSingleArray(generators);
			}
			catch (Exception ex)
			{
				throw new Exception("Fail to get available generation servers from database.", ex);
			}
			finally
			{
                if (dbClient != null)
                    dbClient.Dispose();
			}
		}
						
		/// <summary>
		/// Returns the printers configured for one machine as {machine, printer, default_ind} rows,
		/// or null when it has none.
		/// </summary>
		public string[][] GetAvailablePrinters(string machineName)
		{
            DatabaseClient dbClient = null;
			try
			{

				ArrayList generatorsPrinters = new ArrayList();
				// Rows sort first by default_ind and then by printer name; where the default
				// printer lands depends on how default_ind values sort as text.
				string sql = "SELECT machine_name,printer_name,default_ind FROM doc_queue_printers WHERE machine_name='" + EscapeSql(machineName) + "' order by default_ind, printer_name ";
			
				dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);
                using (SmartDataReader r = new SmartDataReader(sql, dbClient))
				{
			
					while (r.Read())
					{
						int index = 0;
                        // All three values are trimmed, so callers comparing default_ind see it
                        // without padding.
                        string[] printer = { (!r[index++].IsNull ? r[index - 1].GetString().Trim() : string.Empty),
                                                 (!r[index++].IsNull ? r[index - 1].GetString().Trim() : string.Empty),
                                                (!r[index++].IsNull ? r[index - 1].GetString().Trim() :string.Empty) };
						generatorsPrinters.Add(printer);
					}
				}
				return this.BuildDoubleArray(generatorsPrinters);
			}
			catch (Exception ex)
			{
				throw new Exception("Fail to get available printers from database.", ex);
			}
			finally
			{
                if (dbClient != null)
                    dbClient.Dispose(); 
			}
 
		}
		
		#endregion

		#region Utilities
		/// <summary>
		/// Marks the document locked by the current user; IsDocumentLocked reads this state back
		/// and UnLockDocument clears it. The current lock state is not checked first.
		/// </summary>
		public void LockDocument(string documentId)
		{
			try
			{
				
				// locked_by is written as the quoted user id; IsDocumentLocked and GetDocumentInfo
				// read it back as an integer.
				string sql = "UPDATE document_mstr set locked_ind='Y', locked_by='" + GlobalSettings.UserId + "' WHERE format_id='" + EscapeSql(documentId) + "'";
				_SqlDB.ExecuteNonQuery(sql);
			}
			catch (Exception ex)
			{
				throw ex;
			}

		}
		
		/// <summary>
		/// Exports the document's binary content into the configured temporary work directory.
		/// </summary>
		public string StoreBlobToFile(string documentId)
		{
			return this.StoreBlobToFile(documentId, GlobalSettings.TempWorkDirectory);
		}

		/// <summary>
		/// Writes the document's BinaryData to "&lt;directory&gt;\&lt;documentId&gt;.DOC" and
		/// returns that path. It returns an empty string when the blob write reports 1 and throws
		/// when the document does not exist.
		/// </summary>
		public string StoreBlobToFile(string documentId, string directory)
		{
			IDataReader reader = null;
			string savePath = string.Empty;
			
			try
			{
				// SequentialAccess means the columns must be consumed in order; the blob is column
				// 1, after BinaryType, and is passed by that ordinal.
				reader = _SqlDB.Query("SELECT BinaryType, BinaryData FROM document_mstr WHERE format_id ='" + EscapeSql(documentId) + "'", CommandBehavior.SequentialAccess );
				if (reader.Read())
				{
					// The extension is always .DOC, whatever BinaryType says.
					savePath = directory + "\\" + documentId + ".DOC";
				}
				else
				{
					reader.Close();
					throw new Exception("Fail to load document from database.");
				}

				// The reader is closed on both outcomes here and also in the catch block, so it is
				// released on every path out of the method.
				if (_SqlDB.StoreBlobToFile(reader, 1, savePath) == 1)
				{
					//Something is wrong, we need to populate an empty file instead. 
					reader.Close();
					return string.Empty;
				}
				reader.Close();

				return savePath;
			}
			catch (Exception ex)
			{
				// The reader can still be null if the query itself threw, hence the check.
				if (reader != null) reader.Close();
				throw ex;
			}
		} 
		/// <summary>
		/// Looks up an enterprise name by id after left-padding short ids to five digits. When no
		/// row exists, the id itself is passed back as the name.
		/// </summary>
		public void GetEnterpriseInfo(string enterpriseId, ref string enterpriseName)
		{
			//Take care of situation where no enterprise ID is requested.
            string sqlEnterpriseId = string.Empty;
            string convertedBackEnterpriseId = string.Empty;

			// An empty id becomes "0", which the padding below turns into "00000".
			if (enterpriseId.Length == 0)
			{
				enterpriseId = "0";
			}

            // Ids shorter than five characters are parsed as integers, so non-numeric text throws
            // a FormatException before any query runs.
            if (enterpriseId.Length < 5)
            {
                // "{0,5:D}" right-aligns the number in five characters with spaces, and the
                // Replace turns those spaces into zeros, for example "42" becomes "   42" and then
                // "00042".
                sqlEnterpriseId = string.Format("{0,5:D}", Convert.ToInt32(enterpriseId));
                convertedBackEnterpriseId = sqlEnterpriseId.Replace(' ', '0');//5 char key format
            }
            else
            {
                convertedBackEnterpriseId = enterpriseId;
            }

			string sql = "SELECT enterprise_name FROM enterprise WHERE enterprise_id='" + EscapeSql(convertedBackEnterpriseId) + "'"; 
            DatabaseClient dbClient = null;
			try
			{
				dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);
				using (SmartDataReader r = new SmartDataReader(sql, dbClient))
				{
					if (r.Read())
					{
                        int index = 0;
                        enterpriseName = (!r[index++].IsNull ? r[index - 1].GetString() : string.Empty);
					}
					else
					{
						// The unpadded id, after the empty-to-"0" step, is returned as the name,
						// so "42" with no match gives "42" rather than "00042".
						enterpriseName=enterpriseId;
					}
				}

			}
			catch (Exception ex)
			{
				throw ex;
			}
			finally
			{
                if (dbClient != null)
                    dbClient.Dispose(); 

			}

		}
		
		/// <summary>
		/// Looks up a practice name after left-padding short ids to four digits. When no row
		/// exists, the id itself is passed back as the name.
		/// </summary>
		public void GetPracticeInfo(string practiceId, ref string practiceName)
		{
			//Take care of situation where no practice ID is requested.
            string sqlPracticeId = string.Empty;
            string convertedBackPracticeId = string.Empty;

			if (practiceId.Length == 0)
			{
				practiceId = "0";
			}

            // Same padding as the enterprise lookup but four wide, for example "7" becomes "   7"
            // and then "0007"; non-numeric short ids throw.
            if (practiceId.Length < 4)
            {
                sqlPracticeId = string.Format("{0,4:D}", Convert.ToInt32(practiceId));
                convertedBackPracticeId = sqlPracticeId.Replace(' ', '0');//4 char key format
            }
            else
            {
                convertedBackPracticeId = practiceId;
            }

			string sql = "SELECT practice_name FROM practice WHERE practice_id='" + EscapeSql(convertedBackPracticeId) + "'"; 
            DatabaseClient dbClient = null;
			try
			{
                dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);
				using (SmartDataReader r = new SmartDataReader(sql, dbClient))
				{
					if (r.Read())
					{
                        int index = 0;
                        practiceName = (!r[index++].IsNull ? r[index - 1].GetString() : string.Empty);

					}
					else
					{
						// On a miss, the unpadded practice id, or "0" for empty input, is returned
						// as the name.
						practiceName=practiceId;
					}
				}

			}
			catch (Exception ex)
			{
				throw ex;
			}
			finally
			{
                if (dbClient != null)
                    dbClient.Dispose(); 

			}

		}

		#endregion

		#region  Category Functions
		
		/// <summary>
		/// Returns all non-deleted categories as TagObjects holding the description and the id, or
		/// null when there are none.
		/// </summary>
		public TagObject[] GetAllCategories()
		{
            DatabaseClient dbClient = null;
			try
			{

				// Sorting is by description in descending order, so the list reaches callers in
				// reverse alphabetical order.
				string sql = "SELECT cat_id, cat_desc FROM view_categories_mstr WHERE delete_ind = 'N' order by cat_desc desc ";

				ArrayList al = new ArrayList();
				dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);
				using (SmartDataReader r = new SmartDataReader(sql, dbClient))
				{
					while (r.Read())
					{
						int index = 0;

						// cat_id is read through GetValue().ToString(), so it works for either a
						// numeric or a text column.
						string catId = (!r[index++].IsNull?r[index-1].GetValue().ToString().Trim():string.Empty);
						string desc = (!r[index++].IsNull?r[index-1].GetString().Trim():string.Empty);

						al.Add(new TagObject(desc, catId, null));
					}
				}
				// An empty result becomes null instead of an empty array.
				if (al.Count == 0) return null;
					  
				return (TagObject[])al.ToArray(typeof(TagObject));


			}
			catch (Exception ex)
			{
				throw new Exception("Fail to get all categories.", ex);
			}
			finally
			{
                if (dbClient != null)
                    dbClient.Dispose(); 
			}
		}
				
		/// <summary>
		/// Returns the categories assigned to a document by name, with object_type 'D', or null
		/// when it has none.
		/// </summary>
		public TagObject[] GetAllCategoriesForDocument(string sDocumentName)
		{
			DatabaseClient dbClient = null;
			try
			{
				// The inner join drops assignments whose cat_id has no category row; deleted
				// categories are not filtered out here.
				string sql = "SELECT vm.cat_id,cm.cat_desc "+
							"FROM view_cat_assign_mstr vm, view_categories_mstr cm "+
							"WHERE vm.object_name = '" + EscapeSql(sDocumentName) + "' AND vm.object_type = 'D' AND vm.cat_id=cm.cat_id ";

				ArrayList al = new ArrayList();
				dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);
				using (SmartDataReader r = new SmartDataReader(sql, dbClient))
				{
					while (r.Read())
					{
						int index = 0;

						string catId = (!r[index++].IsNull?r[index-1].GetValue().ToString().Trim():string.Empty);
						string desc = (!r[index++].IsNull?r[index-1].GetString().Trim():string.Empty);

                        al.Add(new TagObject(desc, catId, null));
					}
				}
				if (al.Count == 0) return null;
					  
				return (TagObject[])al.ToArray(typeof(TagObject)); ;


			}
			catch (Exception ex)
			{
				// The inner message and stack trace are also copied into this message, on top of
				// being kept as the inner exception.
				throw new Exception("Fail to get all categories for document. " + ex.Message + ex.StackTrace, ex);
			}
			finally
			{
                if (dbClient != null)
                    dbClient.Dispose(); 
			}
		}
				
		/// <summary>
		/// Removes every category assignment whose object_name equals the document name.
		/// </summary>
		public void RemoveDocumentFromAllCateogries(string sDocumentName)
		{
			try
			{
				// The match is on object_name alone, without object_type, so it also removes other
				// kinds of objects that share the name.
				string sql = "DELETE from view_cat_assign_mstr WHERE object_name = '" + EscapeSql(sDocumentName) + "' ";
				_SqlDB.ExecuteNonQuery(sql);
			}
			catch (Exception ex)
			{
				throw new Exception("Fail to remove document from catorgies.", ex);
			}
		}
				
		/// <summary>
		/// Assigns a document to a category as object type 'D', which is the type
		/// GetAllCategoriesForDocument filters on.
		/// </summary>
		public void AddDocumentToCategory(string sCategoryId, string sDocumentName)
		{
			try
			{

				// Only the cat, type, name and user columns are supplied; any other columns take
				// their table defaults, and nothing here checks for an existing assignment.
				string sql = "INSERT INTO view_cat_assign_mstr (cat_id,object_type,object_name, created_by, modified_by) " +
							 "VALUES('" + EscapeSql(sCategoryId) + "','D','" + EscapeSql(sDocumentName) + "','" + GlobalSettings.UserId + "','" + GlobalSettings.UserId + "') ";
				_SqlDB.ExecuteNonQuery(sql);
			}
			catch (Exception ex)
			{
				throw new Exception("Fail to add document to a category.", ex);
			}
		}
		#endregion

    }
}
