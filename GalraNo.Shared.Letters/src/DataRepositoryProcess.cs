/*
 * Turns a letter template's repository field definitions into SQL, runs it against temporary
 * tables, and merges the selected values into each letter's body and export header. GetData drives
 * the run: GetPrePostSql loads the template-level pre and post statements,
 * ReposAlterTableAddColsSql adds one ALTER TABLE on the {#MAIN} token for the template's columns,
 * and the field queries are read, sorted by process group and fire order, then queued. Each queued
 * statement passes through ParseTokens, which swaps {name} tokens for generated keys kept in the
 * shared _Tokens list, then ParseColumnInfo, then ParseSystemInfo, which fills system.* values.
 * The queue runs in order through ExecuteMultipleSQL, the results table is read row by row into
 * LetterList, and the post statements run last. The other public methods save, copy, look up and
 * delete template panels, and read a zip code's country.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using System.Windows.Forms;

using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Epm.Components.Misc;
using GalraNo.Epm.Components.Odbc;

namespace GalraNo.Shared.Letters
{
    /// <summary>
    /// Holds state across one GetData run and its helpers: the token map, the results table name
    /// and the pre/post lists persist between helper calls, and _dbClient is shared by GetData,
    /// ReposAlterTableAddColsSql and ExecuteMultipleSQL.
    /// </summary>
    public class DataRepositoryProcess
    {
        /// <summary>
        /// Special tokens that ParseTokens steps over, compared without regard to case, so that
        /// ParseColumnInfo can expand them later.
        /// </summary>
        private const string mmColumnAlias = "column alias";
        private const string mmColumnName  = "column name";
        /// <summary>
        /// Token for the main results table. AddAlterTableStatement targets it, and ParseTokens
        /// records the first value generated for it in msResultsTable.
        /// </summary>
        private const string mmMainTable   = "#MAIN";

        /// <summary>
        /// Maps each {token} seen so far to its generated value. It lasts for the object's
        /// lifetime, so every statement naming the same token gets the same table or key name.
        /// Lookups ignore case and take the first match.
        /// </summary>
        private List<TokenReplacementValue> _Tokens = new List<TokenReplacementValue>();
        
        private string msSourceKey           = "";
        private string msReposTemplateID     = "";
        /// <summary>
        /// Set once, by the first {#MAIN} replacement, and never cleared afterwards. GetData
        /// selects the final data from this table.
        /// </summary>
        private string msResultsTable;              
        private string msTemplateSortFields  = "";
        private string msUserDefinedMsg      = "";
        private string msMasterFileText      = "";

        /// <summary>
        /// Filled by GetPrePostSql with the pre statements that start with create, the other pre
        /// statements, and the post statements. GetData clears all three at its end, whether it
        /// succeeds or fails.
        /// </summary>
        private List<string> _PreCreateSQL    = new List<string>();
        private List<string> _PreNonCreateSQL = new List<string>();
        private List<string> _PostSQL         = new List<string>();
        
        /// <summary>
        /// Shared connection used by GetData, ReposAlterTableAddColsSql and ExecuteMultipleSQL.
        /// SaveLetterTemplate(Letter) replaces it, then disposes it and sets it to null.
        /// </summary>
        DatabaseClient _dbClient;

        /// <summary>
        /// Empty until set by the caller or first read. The EnterpriseID and PracticeID getters
        /// fill them from Helper.MISC.
        /// </summary>
        private string _PracticeID      = "";
        private string _EnterpriseID    = "";
        /// <summary>
        /// One id per recipient, in letter order. ParseSystemInfo copies each INSERT that uses
        /// system.* once per id, in this order.
        /// </summary>
        private List<string> _SourceIDs = new List<string>();
        private List<TXTextControl.TextField> _HeaderFields = new List<TXTextControl.TextField>();

        /// <summary>
        /// Requires a MITAREXMisc instance and stores it on Helper, where the rest of the class
        /// reads it. The optional NGEPMCDB is stored only when given, so a null leaves whatever
        /// Helper.ODBC already held. The user's details are loaded here because ParseSystemInfo
        /// needs the first and last names for system.username.
        /// </summary>
        public DataRepositoryProcess( MITAREXMisc _MISC
                                    , NGEPMCDB _ODBC = null)
        {
            if (_MISC != null) {
                Helper.MISC = _MISC;
            } else {
                throw new Exception("Misc cannot be null in the DataRepositoryProcess.");
            }

            if (_ODBC != null) {
                Helper.ODBC = _ODBC;
            }

            LetterRepository _repos = new LetterRepository();
            Helper.UserDetail = _repos.GetUserDetails();
        }

        /// <summary>
        /// Handles the creation of SQL related to the Repository
        /// stored procedures, Alter Table/Inserts, Queries that could be related
        /// to individual data fields.
        /// 
        /// This is not your typical SQL data reader, however its purpose is take the user-defined SQL
        /// and execute it in a way that flows logically into the creation of the data being Exported (data file).
        /// 
        /// The Queries are from the Repository; they are what the user has defined upon return, which is found in
        /// the repos_field_query table. They should execute in the proper order of "query_fire_order".
        /// </summary>
        /// <param name="LetterList"></param>
        /// <returns></returns>
        public bool GetData(ref List<Letter> LetterList)
        {
            bool bResult       = false;
            bool _DoExport     = false;
            bool _IsAggFld     = false;
            bool _AliasExists  = false;
            bool _IsAliasError = false;

            int _TokenFieldCount = 0;
            int _NextQueryNbr    = 0;
            int _QueryNbr        = 0;
            int _NextGroup       = 0;
            int _GroupNumber     = 0;
            int _ProcessGroup    = 0;
            int _GroupFields     = 0;
            int _AliasSeek       = 0;
            int _Seek            = 0;
            int _Pos             = 0;

            string _ColVal      = "";
            string _ErrorMsg    = "";
            string _TableName   = "";
            string _QueryName   = "";
            string _QueryOutput = "";
            string _KeyName     = "";
            string _ColumnNames = "";
            string _QVal        = "";

            string[] aColumnNames, aColumnAlias;

            List<QueryModel> _SQLQueries    = new List<QueryModel>();
            List<SelectField> _SelectFields = new List<SelectField>();
            // atTransTS is the run queue: ParseTokensAndSystem and the field loop append to it,
            // and ExecuteMultipleSQL runs it and leaves it empty.
            List<string> atTransTS          = new List<string>();
            // _SB holds the SQL of each distinct query in the current process group until that
            // group is flushed.
            List<string> _SB                = new List<string>();
            List<SmartParam> prmList        = new List<SmartParam>();
            List<string> sFieldOutput       = new List<string>();
            List<TableColumnAlias> _TAColumnAlias = new List<TableColumnAlias>();
            
            // The template id is taken from the first letter only. An empty list makes First throw
            // before any error handling applies.
            msReposTemplateID = LetterList.First().FormID;

            _dbClient         = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance);

            StringBuilder _sbSQL = new StringBuilder(1000);

            // If the pre/post statements cannot be read, bResult stays false. The error box is
            // shown and GetData returns false, so no export happens.
            if (!GetPrePostSql()) {
                _ErrorMsg = "Error reading pre/post SQL statements.";
                goto Results;
            }

            // Adds the type "A" ALTER model to _SQLQueries and rewrites multi-part alias tokens in
            // every letter body, before the field queries are read.
            ReposAlterTableAddColsSql(ref _SQLQueries, ref atTransTS,
                                        ref LetterList);

            // The same parameter array is passed again to the final data select below.
            prmList.Clear();
            prmList.Add(new SmartParam("@SourceKey", msSourceKey, ParameterDirection.Input));
            prmList.Add(new SmartParam("@ReposTemplateID", msReposTemplateID, ParameterDirection.Input));

            _sbSQL = _sbSQL.Clear();
            // Each row links a template field to one of its queries. A field with several queries
            // yields several rows, and a query serving several fields yields one row per field.
            // The left join keeps fields with no source info, leaving their table and column names
            // empty.
            _sbSQL.Append("SELECT rfq.query_number, rfq.process_group, rfq.query_fire_order, rp.field_number, ");
            _sbSQL.Append("rfsi.table_name, rfsi.column_name, rf.column_alias, rf.default_format, ");
            _sbSQL.Append("rq.mssql_compliant_sql ");
            _sbSQL.Append("FROM repos_template_panel rtp ");
            _sbSQL.Append("join repos_panel rp on rtp.panel_id = rp.panel_id ");
            _sbSQL.Append("join repos_field rf on rp.field_number = rf.field_number ");
            _sbSQL.Append("join repos_field_query rfq on rp.field_number = rfq.field_number AND rfq.source_key = @SourceKey ");
            _sbSQL.Append("left join repos_field_source_info rfsi on rf.field_number = rfsi.field_number AND rfsi.source_key = @SourceKey ");
            _sbSQL.Append("join repos_query rq on rfq.query_number = rq.query_number ");
            _sbSQL.Append("WHERE rtp.repos_template_id = @ReposTemplateID ");
            if (_IsAggFld)
            {
                _sbSQL.Append("AND ( ");
                _sbSQL.Append("(rq.exclude_voidedchrg_ind = 'Y') ");
                _sbSQL.Append("OR ((rq.exclude_voidedchrg_ind = 'N') AND (NOT EXISTS (SELECT 1 FROM repos_query rq_inner WHERE rq_inner.query_number = rq.query_number AND rq_inner.exclude_voidedchrg_ind = 'Y'))) ");
                _sbSQL.Append(") ");
            }
            else
            {
                _sbSQL.Append("AND rq.exclude_voidedchrg_ind = 'N' ");
            }
            
            try
            {
                using (SmartDataReader _sdr = new SmartDataReader(_sbSQL.ToString(), _dbClient, prmList.ToArray()))
                {
                    while (_sdr.Read())
                    {
                        QueryModel _model      = new QueryModel();
                        _model.query_type      = "F";
                        _model.query_fire_order= !_sdr["query_fire_order"].IsNull ? ((NGValue)_sdr["query_fire_order"]).GetValue().ToString().Trim() : "";
                        _model.process_group   = !_sdr["process_group"].IsNull ? ((NGValue)_sdr["process_group"]).GetValue().ToString().Trim() : "";
                        _model.query_number    = !_sdr["query_number"].IsNull ? ((NGValue)_sdr["query_number"]).GetValue().ToString().Trim() : "";
                        _model.field_number    = !_sdr["field_number"].IsNull ? ((NGValue)_sdr["field_number"]).GetValue().ToString().Trim() : "";
                        _model.table_name      = !_sdr["table_name"].IsNull ? ((NGValue)_sdr["table_name"]).GetValue().ToString().Trim() : "";
                        _model.column_name     = !_sdr["column_name"].IsNull ? ((NGValue)_sdr["column_name"]).GetValue().ToString().Trim() : "";
                        // Aliases are lowercased with spaces removed so they match the column
                        // names added by ReposAlterTableAddColsSql and the &alias& tokens written
                        // into the letters.
                        _model.column_alias    = !_sdr["column_alias"].IsNull ? ((NGValue)_sdr["column_alias"]).GetValue().ToString().Trim().ToLower().Replace(" ", "") : "";
                        _model.sql             = !_sdr["mssql_compliant_sql"].IsNull ? ((NGValue)_sdr["mssql_compliant_sql"]).GetValue().ToString().Trim() : "";
                        _model.default_format  = !_sdr["default_format"].IsNull ? ((NGValue)_sdr["default_format"]).GetValue().ToString().Trim() : "";
                        _SQLQueries.Add(_model);

                    } // while
                } // using
            }
            catch (Exception ex)
            {
                _ErrorMsg = "Executing CREATE TABLE | INSERT...ALTER TABLE | INSERT field queries. " + ex.ToString();
                goto Results;
            } // try-catch

            // SortNumber compares numerically, so group 10 follows group 9. The ALTER model has
            // its fire order and field number unset, so both sort as 0 within group 0.
            _SQLQueries = _SQLQueries.OrderBy(x => SortNumber(x.process_group)).ThenBy(x => SortNumber(x.query_fire_order)).ThenBy(x => SortNumber(x.field_number)).ToList<QueryModel>();

            // One row or none is treated as nothing to run. No statement is executed, and GetData
            // returns true with the letters left as they are.
            if (_SQLQueries.Count <= 1)
            {
                bResult   = true;
                _DoExport = true;
                goto Results;
            }

            // Queue order is run order: pre statements that start with create, then the ALTER,
            // then the other pre statements, then the field queries. This puts the ALTER on
            // {#MAIN} after every create statement.
            if (!ParseTokensAndSystem(ref _PreCreateSQL, ref atTransTS))
            {
                _ErrorMsg = "Error adding pre-Create SQL statements.";
                goto Results;
            }

            List<string> _SQLA = new List<string>();

            // Only the type "A" rows are queued in this pass. Field rows wait for the next loop,
            // so they come after the non-create pre statements.
            for (int _QFld = 0; _QFld < _SQLQueries.Count; _QFld++)
            {
                QueryModel _Query = _SQLQueries[_QFld];

                if (_Query.query_type.ToUpper() == "A") 
                {
                    // _SQLA holds one statement at a time, since ParseTokensAndSystem appends its
                    // expanded output to atTransTS and the list is then cleared for the next one.
                    _SQLA.Add(_Query.sql);
                    if (!ParseTokensAndSystem(ref _SQLA, ref atTransTS))
                    {
                        _ErrorMsg = "Error adding Alter Table statements.";
                        goto Results;
                    }
                    _SQLA.Clear();
                }
            } // for

            if (!ParseTokensAndSystem(ref _PreNonCreateSQL, ref atTransTS))
            {
                _ErrorMsg = "Error adding pre-Non-Create Sql statements";
                goto Results;
            }

            _QueryName = "";
            _QueryOutput = "";
            _ProcessGroup = 0;

            // Second pass over the field rows. Aliases and their table.column sources are gathered
            // across a whole process group, and the SQL of each distinct query is queued once.
            // When the group ends, every queued query is expanded with the group's full alias
            // lists and appended to atTransTS.
            for (int _QFld = 0; _QFld < _SQLQueries.Count; _QFld++)
            {
                QueryModel _Query = _SQLQueries[_QFld];

                if (_Query.query_type.ToUpper() == "F")
                {
                    // Only a field's fire-order 1 row adds select columns, so a field with several
                    // queries is selected once. The format entry uses T-SQL's 'name' = value form,
                    // which yields a column named alias~F~ holding the default_format code, or
                    // NULL when there is none. The alias entry that follows supplies the value
                    // column or columns.
                    if (Convert.ToInt32(_Query.query_fire_order) == 1)
                    {
                        // An empty or non-numeric format becomes -1 before the cast to NGFormat.
                        // GetFormatFieldCount then gives how many result columns that format
                        // consumes, and this count is used later to sort the select list.
                        _TokenFieldCount = Int32.TryParse(_Query.default_format.Trim(), out _TokenFieldCount) ? _TokenFieldCount : -1;
                        _TokenFieldCount = Utilities.GetFormatFieldCount((Utilities.NGFormat)_TokenFieldCount);
                        _SelectFields.Add(new SelectField("'" + _Query.column_alias + "~F~'=" + (string.IsNullOrEmpty(_Query.default_format) ? "NULL" : _Query.default_format), 1, _QFld, _TokenFieldCount));
                        _SelectFields.Add(new SelectField(_Query.column_alias, 2, _QFld, _TokenFieldCount));
                    }

                    _TableName = _Query.table_name.ToLower().Trim();
                    _GroupFields = 0;
                    
                    aColumnNames  = _Query.column_name.Split(',');
                    aColumnAlias  = _Query.column_alias.Split(',');
                    _ProcessGroup = Convert.ToInt32(_Query.process_group);
                    
                    // Table-qualified sources are collected only when both a table name and a
                    // column name are present. Otherwise only the aliases are gathered.
                    _IsAliasError = _TableName.Trim().Length > 0 && _Query.column_name.Trim().Length > 0;
            
                    // Each alias is recorded once per table and process group. A repeated alias is
                    // kept out of both lists but still advances _GroupFields, which keeps alias i
                    // paired with column name i. Example: table patient, columns
                    // first_name,last_name and aliases fname,lname give _QueryOutput
                    // "patient.first_name, patient.last_name" and _QueryName "fname,lname".
                    foreach (string _ColName in aColumnAlias)
                    {
                        _AliasExists = false;
                        
                        for (_AliasSeek = 0; _AliasSeek < _TAColumnAlias.Count; _AliasSeek++)
                        {
                            TableColumnAlias _tc = _TAColumnAlias[_AliasSeek];

                            if (_TableName == _tc.TableName.Trim().ToLower() &&
                                _ColName.Trim().ToLower() == _tc.ColumnName.Trim().ToLower() &&
                                _ProcessGroup == _tc.ProcessGroup)
                            {
                                _AliasExists = true;
                                break;
                            }
                        } // For
                        
                        if (!_AliasExists)
                        {
                            _TAColumnAlias.Add(new TableColumnAlias(_TableName, _ColName, _ProcessGroup));

                            if (_IsAliasError)
                            {
                                if (!string.IsNullOrEmpty(_QueryOutput))
                                {
                                    _QueryOutput += ", ";
                                }
                                _QueryOutput += _TableName + "." + aColumnNames[_GroupFields];
                            }
                            
                            if (!string.IsNullOrEmpty(_QueryName))
                            {
                                _QueryName += ",";
                            }
                            _QueryName += _ColName.Trim();
                        }
                        _GroupFields++;
                    } // For

                    // This points at the next query, or at the current one when
                    // it is the last. A query's SQL is queued only when the next row has a
                    // different query number or group, so each query's SQL runs once even when it
                    // serves several fields.
                    _NextQueryNbr  = _QFld < _SQLQueries.Count - 1 ? _QFld + 1 : _QFld;
                    QueryModel _NextQuery = _SQLQueries[_NextQueryNbr];
                    // For the last row the "next" row is the row itself, so the last-row checks
                    // below are what queue and flush it.
                    _QueryNbr      = Convert.ToInt32(_Query.query_number);
                    _NextQueryNbr  = Convert.ToInt32(_NextQuery.query_number);
                    _GroupNumber   = Convert.ToInt32(_Query.process_group);
                    _NextGroup     = Convert.ToInt32(_NextQuery.process_group);

                    if (_QueryNbr != _NextQueryNbr || _GroupNumber != _NextGroup || _QFld == _SQLQueries.Count - 1 )
                    {
                        _SB.Add(_Query.sql);
                    }

                    // A change of process group, or the last row, flushes the group. Each queued
                    // SQL gets its tokens replaced and its {column alias}/{column name} forms
                    // expanded with the group's lists. Its system values are then filled, possibly
                    // producing several statements, before it joins atTransTS.
                    if (_GroupNumber != _NextGroup || _QFld == _SQLQueries.Count - 1)
                    {
                        for (_Seek = 0; _Seek < _SB.Count; _Seek++)
                        {
                            _QVal = _SB[_Seek];

                            if (!ParseTokens(ref _QVal)||
                                !ParseColumnInfo(ref _QVal, ref _QueryName, ref _QueryOutput))
                            {
                                goto Results;
                            }

                            sFieldOutput.Clear();
                            sFieldOutput.Add(_QVal);
                            if (!ParseSystemInfo(ref sFieldOutput, _QueryName))
                            {
                                goto Results;
                            }

                            for (_Pos = 0; _Pos < sFieldOutput.Count; _Pos++)
                            {
                                atTransTS.Add(sFieldOutput[_Pos]);
                            }
                        } // for

                        // Resetting here starts the next group's alias lists empty. _TAColumnAlias
                        // is not reset, but each of its entries carries its group number.
                        _SB.Clear();
                        _QueryOutput  = "";
                        _QueryName    = "";
                        _ProcessGroup = 0;
                    }
                }
            } // for (_QFld = 0; _QFld < _SQLQueries.Count; _QFld++)
            
            // Runs everything queued so far, in order. ExecuteMultipleSQL empties atTransTS either
            // way, so the post statements start a fresh queue.
            if (!ExecuteMultipleSQL(ref atTransTS))
            {
                _ErrorMsg = "Executing PRE | ALTER | FIELD(S)";
                goto Results;
            }

            // Columns are ordered by field count, largest first, then by the sorted row index of
            // the field's query, then format column before value column. Example: field x with a
            // two-column format at row 4 and field y with a one-column format at row 1 give
            // 'x~F~'=..., x, 'y~F~'=..., y.
            _SelectFields = _SelectFields.OrderByDescending(o => o.TokenFieldCount).ThenBy(t => t.TokenGroup).ThenBy(t => t.TokenOrder).ToList<SelectField>(); 
            // For recall_key the selected key column is recall_plan_id. Otherwise the source key
            // name itself is selected. The key is appended after all field columns.
            _KeyName      = SourceKey.ToLower().Trim() == "recall_key" ? "recall_plan_id" : SourceKey;
            // An alias holding several names, such as "fname,lname", becomes several select
            // columns here. This is how a multi-column format receives all its values.
            _ColumnNames  = string.Join(",", _SelectFields.Select(_x => _x.Token).ToList<string>());
            
            _sbSQL     = _sbSQL.Clear();
            _sbSQL.Append("SELECT ");
            _sbSQL.Append(_ColumnNames);
            _sbSQL.Append(",");
            _sbSQL.Append(_KeyName);
            _sbSQL.Append(" FROM ");
            _sbSQL.Append(msResultsTable);
            _sbSQL.Append(" ");
            // GetOrderBy turns the template's sort settings into ordinal positions within this
            // select list.
            _sbSQL.Append(GetOrderBy(_ColumnNames));
                     
            try
            {
                string _ColName, colValueActual = "", colTokenBody = "", colTokenExport = "";
                // _MDLCnt is the letter index, so result row n fills LetterList[n]. The row order
                // from ORDER BY must therefore match the list order. More rows than letters makes
                // the indexer throw, which is reported as a select error.
                int _IFld = 0, _OutFlds = 0, _FldCnt = 0, _MDLCnt = 0;
                List<string> _colTokenExportValues = new List<string>();
                Utilities.NGFormat _NFT = Utilities.NGFormat.ngNone;

                // This section of code is essentially the Data for the letters, per recipient.
                using (SmartDataReader _sdr = new SmartDataReader(_sbSQL.ToString(), _dbClient, prmList.ToArray()))
                {
                    while (_sdr.Read())
                    {
                        IDataReader _dr = _sdr.InnerReader;
                        
                        // Header tokens are normalized on every row to lowercase without spaces so
                        // they can equal colTokenExport exactly.
                        if (LetterList[_MDLCnt].ExportHeader != null)
                        {
                            LetterList[_MDLCnt].ExportHeader.ForEach(x =>
                                {
                                    x.ColumnToken = x.ColumnToken.ToLower().Replace(" ", "");
                                }
                            );
                        }

                        for (int _Cnt = 0; _Cnt < _dr.FieldCount; _Cnt++)
                        {
                            // These are the "token names"
                            _ColName = _dr.GetName(_Cnt);

                            // And these are the values to replace the tokens with.
                            _ColVal  = _dr.GetValue(_Cnt) == null ? string.Empty : _dr.GetValue(_Cnt).ToString();                            

                            // Here we determine if the current token is the KeyName (recipient_id, patient_id)
                            if (_ColName.ToLower() == _KeyName.ToLower())
                            {
                                // And that is assigned here.
                                LetterList[_MDLCnt].SourceRefID = _ColVal;
                            }
                            else if (_ColName.EndsWith("~F~"))
                            {
                                // A format column starts a new field. The accumulators reset, and
                                // the code in its value sets _NFT and _FldCnt, the number of
                                // following value columns to gather before formatting. An empty or
                                // non-numeric code becomes ngNone.
                                _OutFlds  = 0;
                                _IFld     = 1;
                                colValueActual = "";
                                _colTokenExportValues.Clear();
                                colTokenBody = "";
                                colTokenExport = "";

                                if (Int32.TryParse(_ColVal, out _OutFlds)) {
                                    _NFT = (Utilities.NGFormat)_OutFlds;
                                } else {
                                    _NFT    = Utilities.NGFormat.ngNone;
                                }

                                _FldCnt = Utilities.GetFormatFieldCount(_NFT);
                            } 
                            else {
                                // Value columns accumulate until _FldCnt of them are gathered;
                                // _IFld starts at 1. Example: with _FldCnt 2 and columns fname,
                                // lname, the first pass raises _IFld to 2 and continues. The
                                // second pass builds colTokenBody "&fname& &lname&" and
                                // colTokenExport "fname,lname", then formats both values together.
                                _colTokenExportValues.Add(_ColVal);
                                colTokenBody += (colTokenBody.Length > 0 ? " " : "") + "&" + _ColName + "&";
                                colTokenExport += (colTokenExport.Length > 0 ? "," : "") + _ColName.Trim(); 
                                
                                if (_IFld < _FldCnt) {
                                    _IFld++;
                                    continue;
                                }
                                                                
                                // Returns the formatted value of the current field(s)
                                colValueActual = Utilities.GetFormattedValue(_colTokenExportValues, _NFT);

                                // A header changes when its token equals the gathered column list,
                                // or when its token holds a comma, in which case only the matching
                                // text is replaced. For a single column, colTokenExport is just
                                // that column's name.
                                if (LetterList[_MDLCnt].ExportHeader != null)
                                {
                                    LetterList[_MDLCnt].ExportHeader.Where
                                    (
                                        x => x.ColumnToken == colTokenExport ||
                                             x.ColumnToken.IndexOf(",") != -1
                                    ).ToList<DataRepositoryModel>().ForEach
                                    (
                                        x => x.ColumnToken = x.ColumnToken.Replace(colTokenExport, colValueActual)
                                    );
                                }

                                if (LetterList[_MDLCnt].LetterBody != null)
                                {
                                    // Every occurrence is replaced. For a multi-column format the
                                    // whole space-joined group is replaced, which is the form
                                    // ReposAlterTableAddColsSql wrote into the body.
                                    LetterList[_MDLCnt].LetterBody = LetterList[_MDLCnt].LetterBody.Replace(colTokenBody, colValueActual);
                                }
                            } // if (trim(_ColName)...
                        } // Loop
                        
                        _MDLCnt++;
                    } // while (read())      
                } // using
            }
            catch (Exception ex)
            {
                _ErrorMsg = "Error selecting final data values. " + ex.ToString();
                goto Results;
            } // try-catch

            // Post statements are tokenized with the same _Tokens map, so their {#MAIN} and other
            // tokens resolve to the tables used above.
            if (!ParseTokensAndSystem(ref _PostSQL, ref atTransTS))
            {
                _ErrorMsg = "Error adding post-Sql statements.";
                goto Results;
            }

            // The message is set before the call because ExecuteMultipleSQL reports its own
            // exception but does not set _ErrorMsg.
            _ErrorMsg = "Executing POST";
            if (!ExecuteMultipleSQL(ref atTransTS)){
                goto Results;
            }

            bResult    = true;
            _DoExport  = true;

        // Every failure above jumps here with bResult false. The error goes to a message box, or
        // to the debug log in silent mode. The pre/post lists are then cleared, since
        // GetPrePostSql only appends and a later run would otherwise repeat them.
        Results:
            if (!bResult)
            {
                if (!Helper.MISC.SilentMode)
                {
                    MessageBox.Show("Error retrieving data in GetData. " + _ErrorMsg);
                }
                else
                {
                    Helper.MISC.WriteToDebugLogFile("Error retrieving data in GetData. " + _ErrorMsg);
                }
            }

            _PreCreateSQL.Clear();
            _PreNonCreateSQL.Clear();
            _PostSQL.Clear();
    
           // _DoExport is true only after full success or in the nothing-to-run case.
           return _DoExport;
        }        

        /// <summary>
        /// Reads the template's pre and post statements for the current source key, ordered by
        /// pre_or_post and then fire order, so each list keeps its fire order. An unrecognized
        /// pre_or_post value makes the result false, but reading continues. The method uses its own
        /// connection and disposes it at the end.
        /// </summary>
        private bool GetPrePostSql()
        {
            bool bResult = true;

            StringBuilder sb = new StringBuilder();
            List<SmartParam> _prmList = new List<SmartParam>();
            

            _prmList.Add(new SmartParam("@LetterID", msReposTemplateID, ParameterDirection.Input));
            _prmList.Add(new SmartParam("@SourceKey", msSourceKey, ParameterDirection.Input));

            sb.Append("SELECT pre_or_post, mssql_compliant_sql ");
            sb.Append("FROM repos_template rt, repos_template_type_query rttq ");
            sb.Append("WHERE rt.repos_template_id = @LetterID AND rt.template_type_number = rttq.template_type_number AND rttq.source_key = @SourceKey ");
            sb.Append("ORDER BY rttq.pre_or_post, rttq.query_fire_order");

            DatabaseClient _dbClient = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance);

            try
            {
                using (SmartDataReader sdr = new SmartDataReader(sb.ToString(), _dbClient, _prmList.ToArray()))
                {
                    string _PreOrPost, _SQL;
                    _PreOrPost = "";
                    _SQL = "";

                    while (sdr.Read())
                    {
                        _PreOrPost = !sdr["pre_or_post"].IsNull ? ((NGValue)sdr["pre_or_post"]).GetValue().ToString() : "";
                        _SQL = !sdr["mssql_compliant_sql"].IsNull ? ((NGValue)sdr["mssql_compliant_sql"]).GetValue().ToString() : "";

                        if (_PreOrPost.ToLower() == "pre")
                        {
                            // Example: "CREATE TABLE {#T1} ..." goes to _PreCreateSQL, while
                            // "INSERT INTO ..." goes to _PreNonCreateSQL. A pre statement shorter
                            // than six characters makes Substring throw, which the catch turns
                            // into a false result.
                            if (_SQL.Trim().Substring(0, 6).ToLower() == "create")
                            {
                                _PreCreateSQL.Add(_SQL.Trim());
                            }
                            else
                            {
                                _PreNonCreateSQL.Add(_SQL.Trim());
                            }
                        }
                        else if (_PreOrPost.ToLower() == "post")
                        {
                            _PostSQL.Add(_SQL.Trim());
                        }
                        else
                        {
                            bResult = false;
                        }

                    } // while (_sdr.Read()
                }
            }
            catch (Exception)
            {
                bResult = false;
            } // try catch
            finally
            {
                _dbClient.Dispose();
                _dbClient = null;
            }

            return bResult;
        }

        private DataTable CreateTempDataTable()
        {
            DataTable _dt = new DataTable("LettersDataTable");

            _dt.Columns.Add(new DataColumn("query_number", typeof(int)));
            _dt.Columns.Add(new DataColumn("process_group", typeof(int)));
            _dt.Columns.Add(new DataColumn("query_type", typeof(string)));
            _dt.Columns.Add(new DataColumn("query_fire_order", typeof(int)));
            _dt.Columns.Add(new DataColumn("field_number", typeof(int)));
            _dt.Columns.Add(new DataColumn("table_name", typeof(string)));
            _dt.Columns.Add(new DataColumn("column_name", typeof(string)));
            _dt.Columns.Add(new DataColumn("column_alias", typeof(string)));
            _dt.Columns.Add(new DataColumn("sql", typeof(string)));

            return _dt;
        }

        /// <summary>
        /// Expands each statement in SQL and appends the results to _TransTS in order. A failure on
        /// one statement makes the result false, but the remaining statements are still processed
        /// and queued.
        /// </summary>
        private bool ParseTokensAndSystem(ref List<string> SQL, ref List<string> _TransTS)
        {
            bool _bReturn = true;
            List<string> _sqlList = new List<string>();

            for (int _Pos = 0; _Pos < SQL.Count(); _Pos++)
            {
                string _SQL = SQL[_Pos];

                // For the recall source key, INSERT statements get #TRecall replaced by
                // RecallTempTableName. The pair is also recorded in _Tokens, where a later
                // {#TRecall} finds it unless an earlier entry for that token already exists.
                if (SourceKey == "recall_key" && _SQL.ToLower().StartsWith("insert"))
                {
                    _SQL = _SQL.Replace("#TRecall", RecallTempTableName);
                    _Tokens.Add(new TokenReplacementValue("#TRecall", RecallTempTableName));
                    
                }
                
                if (ParseTokens(ref _SQL))
                {
                    _sqlList.Clear();
                    _sqlList.Add(_SQL);

                    if (ParseSystemInfo(ref _sqlList))
                    {
                        for (int _Pos2 = 0; _Pos2 < _sqlList.Count; _Pos2++)
                        {
                            _TransTS.Add(_sqlList[_Pos2]);
                        }
                    }
                    else
                    {
                        _bReturn = false;
                    }
                }
                else
                {
                    _bReturn = false;
                }

            } // for

            return _bReturn;
        }

        /// <summary>
        /// Runs each statement on the shared _dbClient in list order, with no parameters. The first
        /// exception stops the rest, is shown through MMErrorMsg, and yields false. The list is
        /// emptied in every case so the caller's queue can be reused.
        /// </summary>
        private bool ExecuteMultipleSQL(ref List<string> _TransTS)
        {
            bool _bReturn = true;

            try
            {
                List<SmartParam> _prmList = new List<SmartParam>();
                
                foreach (string _Q in _TransTS)
                {
                    _dbClient.ExecuteNonQuery(_Q, _prmList.ToArray());
                }
            }
            catch (Exception _e)
            {
                _bReturn = false;
                Helper.MISC.MMErrorMsg(_e);
            }
            finally
            {
                _TransTS.Clear();
            }

            return _bReturn;
        }

        private void ResizeArray<T>(ref T[,] original, int newCoNum, int newRoNum)
        {
            int co = original.GetLength(1);
            int ro = newRoNum;
            var newArray = new T[newCoNum, newRoNum];

            for (int i = original.GetUpperBound(0); i >= 0; i--)
            {  // Modify length of the second dimension
                System.Array.Copy(original, i * co, newArray, i * ro, co);
            }

            original = newArray;
        }
        
        #region Sql Methods
        /// <summary>
        /// Builds one column definition, as name type (size) NULL, for each distinct alias part
        /// across the template's fields, then queues a single ALTER for {#MAIN} through
        /// AddAlterTableStatement. Example: alias "First Name, Last Name" with type varchar and
        /// size 50 gives "firstname varchar (50) NULL, lastname varchar (50) NULL". A read error is
        /// shown, and whatever columns were gathered before it are still used.
        /// </summary>
        private void ReposAlterTableAddColsSql(ref List<QueryModel> _SQLQueries, ref List<string> atTransTS, ref List<Letter> lettersList)
        {
            StringBuilder sb = new StringBuilder(1000);
            string ColAlias = "";
            string ColAliasOriginal = "";
            string _colAlias = "";
            List<string> ColAliasArray = new List<string>();
            string _SQLType = "";
            string _SQLSize = "";
            List<SmartParam> _prmList = new List<SmartParam>();
            bool aggColAlias = false;
            StringBuilder aggCol = new StringBuilder();
            StringBuilder _sbSQL = new StringBuilder();
            
            _prmList.Clear();
            _prmList.Add(new SmartParam("@SourceKey", msSourceKey, ParameterDirection.Input));
            _prmList.Add(new SmartParam("@ReposTemplateID", msReposTemplateID, ParameterDirection.Input));
            _sbSQL.Append("SELECT rf.column_alias, rf.sql_datatype_type, rf.sql_datatype_size ");
            _sbSQL.Append("from repos_template_panel rtp join repos_panel rp on rtp.panel_id = rp.panel_id join repos_field rf on rp.field_number = rf.field_number left join repos_field_query rfq on rf.field_number = rfq.field_number and rfq.source_key = @SourceKey and rfq.query_fire_order = 1 ");
            _sbSQL.Append("WHERE rtp.repos_template_id = @ReposTemplateID");

            try
            {
                using (SmartDataReader _sdr = new SmartDataReader(_sbSQL.ToString(), _dbClient, _prmList.ToArray()))
                {
                    while (_sdr.Read())
                    {
                        ColAliasOriginal = !_sdr["column_alias"].IsNull ? ((NGValue)_sdr["column_alias"]).GetValue().ToString() : "";
                        _colAlias = ColAliasOriginal.Trim().ToLower();
                        ColAlias = ColAliasOriginal.Trim().ToLower().Replace(" ", "");
                        _SQLType = !_sdr["sql_datatype_type"].IsNull ? ((NGValue)_sdr["sql_datatype_type"]).GetValue().ToString() : "";
                        _SQLType = _SQLType.Trim().ToLower();
                        _SQLSize = !_sdr["sql_datatype_size"].IsNull ? ((NGValue)_sdr["sql_datatype_size"]).GetValue().ToString() : "";
                        _SQLSize = _SQLSize.Trim().ToLower();

                        // A comma in the alias marks a multi-part field. Its parts are collected
                        // into aggCol as "&part& " tokens so the letter bodies can be rewritten
                        // below.
                        string[] sVal = ColAlias.Split(',');

                        if (sVal.Count() > 1)
                        {
                            aggColAlias = true;
                            aggCol = aggCol.Clear();
                        }

                        foreach (string s in sVal)
                        {
                            if (aggColAlias)
                            {
                                aggCol.Append("&");
                                aggCol.Append(s.Trim());
                                aggCol.Append("& ");
                            }

                            // ColAliasArray keeps each part once across all fields, so a part
                            // shared by two fields adds one column.
                            if (ColAliasArray.Count() == 0 ||
                                !ColAliasArray.Contains(s.Trim()))
                            {
                                //Merge Fields as the number of merge fields defined in the template 
                                ColAliasArray.Add(s.Trim());

                                if (sb.Length > 0)
                                {
                                    sb = sb.Append(", ");
                                }
                                sb.Append(s.Trim());
                                sb.Append(" ");
                                sb.Append(_SQLType);
                                sb.Append(" ");

                                // An empty or non-numeric size adds no parentheses.
                                int _SQLSizeNbr;
                                if (Int32.TryParse(_SQLSize, out _SQLSizeNbr) && _SQLSizeNbr > 0)
                                {
                                    sb.Append("(");
                                    sb.Append(_SQLSize);
                                    sb.Append(") ");
                                }

                                sb.Append("NULL");
                            } // If in Alias array
                        }

                        // Both the spaced form (&first name, last name&) and the space-free form
                        // (&firstname,lastname&) are replaced with "&firstname& &lastname& ". The
                        // data pass can then fill each part, because its colTokenBody matches that
                        // text.
                        if (aggColAlias)
                        {
                            foreach (Letter _letter in lettersList)
                            {
                                _letter.LetterBody = _letter.LetterBody.Replace("&" + ColAlias + "&", aggCol.ToString());
                                _letter.LetterBody = _letter.LetterBody.Replace("&" + _colAlias + "&", aggCol.ToString());
                                aggColAlias = false;
                            }
                        }
                    }
                }
            }
            catch (Exception _e)
            {
                Helper.MISC.MMErrorMsg(_e);
            }

            // When no columns were gathered, no ALTER model is added.
            if (sb.Length > 0)
            {
                string _SQL = sb.ToString();

                AddAlterTableStatement(ref _SQL, ref _SQLQueries, ref atTransTS);
            }
        }

        /// <summary>
        /// Wraps the column list as ALTER TABLE {#MAIN} ADD ... and appends it as a type "A" model
        /// in group 0. The table stays a braced token so ParseTokens later gives it the same
        /// generated name as every other {#MAIN}.
        /// </summary>
        private void AddAlterTableStatement(ref string sSQL, ref List<QueryModel> _SQLQueries, ref List<string> atTransTS)
        {
            sSQL = "ALTER TABLE {" + mmMainTable + "} ADD " + sSQL;
            QueryModel _model = new QueryModel();
            _model.query_type = "A";
            _model.process_group = "0";
            _model.sql = sSQL;
            _SQLQueries.Add(_model);
        }
        #endregion Sql Methods

        #region Token methods
        /// <summary>
        /// Replaces each {token} with its value from _Tokens. A token not seen before gets a new
        /// value from Helper.ODBC.DBGetKey2, which is stored for later statements. All occurrences
        /// of a token are replaced at once, and the scan resumes from the same position because the
        /// replaced text is gone. It returns true on every path that does not throw.
        /// </summary>
        private bool ParseTokens(ref string sSQL)
        {
            bool bReturn = false, tokenExists = false ;
            int _POS, _BegBr, _EndBr;
            string _Token = null;
            string _tokenValue = "";

            bReturn = false;
            _POS = 0;
            _BegBr = 0;
            _EndBr = 0;
            _POS = 1;

            while (true)
            {
                _BegBr = sSQL.IndexOf("{", _POS);

                if (_BegBr == -1)
                {
                    bReturn = true;
                    break;
                }

                _EndBr = sSQL.IndexOf("}", _BegBr);

                if (_EndBr == -1)
                {
                    break;
                }

                _Token = sSQL.Substring(_BegBr + 1, _EndBr - _BegBr - 1);

                // {column alias} and {column name} are stepped over and left in the text for
                // ParseColumnInfo.
                if (_Token.ToUpper() == mmColumnAlias.ToUpper() ||
                    _Token.ToUpper() == mmColumnName.ToUpper())
                {
                    // Check for special tokens {column alias} and {column name} and if
                    // so, skip the processing and go to the end of the special token
                    _POS = _EndBr;
                }
                else
                {
                    _tokenValue = "";
                    tokenExists = false;

                    IEnumerable<TokenReplacementValue> _TValue = _Tokens.Where(t => t.Token.ToLower() == _Token.ToLower());
                   
                    if (_TValue != null && _TValue.Count() > 0)
                    {
                        _tokenValue = _TValue.First().ReplacementValue;
                        tokenExists = true;
                    }

                    // This is a new token, generate a new key and insert new Token Replacement
                    // Value record.
                    if (!tokenExists)
                    {
                        _tokenValue = Helper.ODBC.DBGetKey2("TP");

                        // Example: a new {#T1} gets "#" plus a fresh key, so a temporary-table
                        // token stays a temporary-table name.
                        if (_Token.Substring(0, 1) == "#")
                        {
                            _tokenValue = "#" + _tokenValue;
                        }

                        _Tokens.Add(new TokenReplacementValue(_Token, _tokenValue));
                    }

                    // Capture the main results table so we can use it to select
                    // the data and store it in the data table
                    if (_Token.ToUpper() == mmMainTable.ToUpper() &&
                        string.IsNullOrEmpty(msResultsTable))
                    {
                        msResultsTable = _tokenValue;
                    }

                    sSQL = sSQL.Replace("{" + _Token + "}", _tokenValue);
                }

                // DoEvents lets the form process pending window messages while statements are
                // scanned.
                System.Windows.Forms.Application.DoEvents();
            }

            bReturn = true;

            return bReturn;
        }

        /// <summary>
        /// Expands column placeholders in one statement using a group's alias list and its matching
        /// table.column list. Both lists are trimmed and lowercased in place through their ref
        /// parameters. Example: fname,lname with patient.first_name, patient.last_name turns
        /// "{column alias} = {column name}" into "fname = patient.first_name, lname =
        /// patient.last_name". It always returns true.
        /// </summary>
        private bool ParseColumnInfo(ref string sSQL, ref string sColumnAliases, ref string sTableNamesColumnNames)
        {
            bool bReturn = false;
            short iLVar = 0;
            string tToken = "";
            string crVal = "";
            string crVal1 = "";
            string crVal2 = "";
            string[] _aColumnAlias = null;
            string[] _aColTabNames = null;

            sColumnAliases = sColumnAliases.Trim().ToLower();
            sTableNamesColumnNames = sTableNamesColumnNames.Trim().ToLower();

            if (!(sColumnAliases == null) & !(sTableNamesColumnNames == null))
            {
                tToken = "{" + mmColumnAlias.Trim().ToLower() + "} = {" + mmColumnName.Trim().ToLower() + "}";

                if (sSQL.Contains(tToken))
                {
                    _aColumnAlias = sColumnAliases.Split(',');
                    _aColTabNames = sTableNamesColumnNames.Split(',');

                    // Lists of different lengths leave the combined placeholder in place. The bare
                    // replacements below then fill each side with the whole list.
                    if (_aColumnAlias.GetUpperBound(0) == _aColTabNames.GetUpperBound(0))
                    {
                        crVal = null;

                        for (iLVar = 0; iLVar <= _aColumnAlias.GetUpperBound(0); iLVar++)
                        {
                            crVal1 = _aColumnAlias[iLVar].Trim();
                            crVal2 = _aColTabNames[iLVar].Trim();

                            if (!(crVal1 == null) & !(crVal2 == null))
                            {
                                if (crVal != null)
                                {
                                    crVal = crVal + ", ";
                                }

                                crVal = crVal + crVal1 + " = " + crVal2;
                            } // crVal1 not Nothing
                        } // For

                        if (crVal != null)
                        {
                            sSQL = sSQL.Replace(tToken, crVal);
                        }
                    } //_aColumnAlias.GetUpperBound(0) === _aColTabNames.GetUpperBound(0)
                } // sSQL.Contains(tToken)
            } // !(sColumnAliases ==Nothing & !(sTableNamesColumnNames == Nothing

            if (sColumnAliases != null)
            {
                // Example: fname,lname turns "{column alias} IS NULL" into "fname IS NULL AND
                // lname IS NULL".
                tToken = "{column alias} IS NULL";

                if (sSQL.Contains(tToken))
                {
                    _aColumnAlias = null;
                    _aColumnAlias = sColumnAliases.Split(',');
                    crVal = "";

                    for (iLVar = 0; iLVar <= _aColumnAlias.GetUpperBound(0); iLVar++)
                    {
                        crVal1 = _aColumnAlias[iLVar].Trim();

                        if (crVal1 != null)
                        {
                            if (!string.IsNullOrEmpty(crVal))
                            {
                                crVal += " AND ";
                            }
                            crVal += crVal1 + " IS NULL";
                        } // crVal1 not NULL
                    } // For

                    if (crVal != null)
                    {
                        sSQL = sSQL.Replace(tToken, crVal);
                    }
                } // if (sSQL.Contains(tToken))
            } // if (sColumnAliases != null)

            // These run last so that the combined forms above are matched first. Any leftover
            // placeholder then receives the full comma-separated list.
            if (sColumnAliases != null)
            {
                tToken = "{column alias}";
                sSQL = sSQL.Replace(tToken, sColumnAliases);
            }

            if (sTableNamesColumnNames != null)
            {
                tToken = "{column name}";
                sSQL = sSQL.Replace(tToken, sTableNamesColumnNames);
            }

            bReturn = true;

            return bReturn;
        }

        /// <summary>
        /// Fills system.* placeholders in asSQL[0]. An INSERT becomes one statement per entry in
        /// SourceIDs; other statements get date, time, message and user values. Quoted values go
        /// through SqlLiteral or DBCheckSingleQuotes. A statement without system. passes through
        /// unchanged, and an INSERT with no source ids is left as it is. It always returns true.
        /// </summary>
        private bool ParseSystemInfo(ref List<string> asSQL, object vColumnAlias = null)
        {
            bool bReturn = false;
            int _Cnt = 0;
            string tToken = "";
            string enterpriseID = "";
            string practiceID = "";
            string sourceKey = "";
            int _RecCnt = 0;

            tToken = asSQL[0];

            if (tToken.ToLower().Contains("system."))
            {
                if (tToken.ToLower().Contains("insert into "))
                {
                    enterpriseID = EnterpriseID;
                    practiceID = PracticeID;
                    sourceKey = SourceKey;

                    _RecCnt = SourceIDs.Count;

                    for (_Cnt = 0; _Cnt < _RecCnt; _Cnt++)
                    {
                        if (_Cnt != 0)
                        {
                            // Each added copy is the original statement lowercased, so copy n is
                            // filled from the original text rather than from copy 0. Example:
                            // SourceIDs A and B give two INSERTs, with print_order 0 and 1 and
                            // source ids 'A' and 'B'.
                            asSQL.Add(tToken.ToLower());
                        }

                        asSQL[_Cnt] = asSQL[_Cnt].Replace("system.enterprise_id", "'" + SqlLiteral(enterpriseID) + "'");
                        asSQL[_Cnt] = asSQL[_Cnt].Replace("system.practice_id", "'" + SqlLiteral(practiceID) + "'");
                        // The placeholder is built from the source key name, for example
                        // system.recall_key when SourceKey is recall_key.
                        asSQL[_Cnt] = asSQL[_Cnt].Replace("system." + sourceKey, "'" + SqlLiteral(SourceIDs[_Cnt]) + "'");
                        asSQL[_Cnt] = asSQL[_Cnt].Replace("system.print_order", _Cnt.ToString().Trim());
                    }
                }
                else
                {
                    asSQL[0] = tToken;
                    // system.datetime is replaced before system.date because system.date is a
                    // prefix of it. Replacing system.date first would leave a stray "time" after
                    // the date.
                    asSQL[0] = asSQL[0].Replace("system.datetime", "'" + DateTime.Now.ToString() + "'");
                    asSQL[0] = asSQL[0].Replace("system.date", "'" + DateTime.Now.Date.ToString("MM/dd/yyyy") + "'");
                    asSQL[0] = asSQL[0].Replace("system.time", "'" + DateTime.Now.ToString("hh:mm:ss tt") + "'");
                    asSQL[0] = asSQL[0].Replace("system.formatdate", "'" + DateTime.Now.ToString("MMddyy") + "'");

                    asSQL[0] = asSQL[0].Replace("system.userdefinedmsg", "'" + Helper.ODBC.DBCheckSingleQuotes(msUserDefinedMsg.Trim()) + "'");
                    asSQL[0] = asSQL[0].Replace("system.masterfiletext", "'" + Helper.ODBC.DBCheckSingleQuotes(msMasterFileText.Trim()) + "'");
                    // The user's first name is used, or the last name when the first name is
                    // empty.
                    asSQL[0] = asSQL[0].Replace("system.username", "'" + SqlLiteral(Helper.UserDetail["FirstName"].ToString().Length > 0 
                                                                            ? Helper.UserDetail["FirstName"].ToString() 
                                                                            : Helper.UserDetail["LastName"].ToString()) + "'");
                }
            }
            
            bReturn = true;

            return bReturn;
        }

        private static string SqlLiteral(string value)
        {
            // Doubles single quotes so the value can sit inside a quoted SQL string, and turns
            // null into empty. Example: O'Neil becomes O''Neil.
            return (value ?? "").Replace("'", "''");
        }

        /// <summary>
        /// Returns the numeric value of a sort key, or 0 when it is not a number.
        /// </summary>
        private static int SortNumber(string value)
        {
            // Example: "10" gives 10 and so follows "9", which an ordinal string sort would not
            // do.
            int _n;
            return Int32.TryParse(value, out _n) ? _n : 0;
        }
        #endregion

        #region Helper Methods
        
        /// <summary>
        /// Maps sort field numbers to 1-based positions in the select list. The sort text comes
        /// from TemplateSortFields when set, otherwise from the template's form_sort. With neither,
        /// the result is "ORDER BY 2", the first field's value column. Example: list
        /// "'fname~F~'=3,fname,'dob~F~'=NULL,dob" with sort "12,A", where field 12's alias is dob,
        /// gives "Order by 4".
        /// </summary>
        private string GetOrderBy(string SqlSelectList)
        {
            StringBuilder sbOrderBy = new StringBuilder();
            string sFldNumber       = "";
            string sColAlias        = "";
            string sFormSortFrmDB   = "";

            sbOrderBy.Append("ORDER BY 2");

            if (!string.IsNullOrEmpty(TemplateSortFields)) {
                //No form ID, but sort fields are provided, use them
                sFormSortFrmDB = TemplateSortFields;
            } else {
                try
                {
                    //Try to retrieve sort fields from DB
                    List<SmartParam> _prmList = new List<SmartParam>();

                    _prmList.Add(new SmartParam("@TemplateID", msReposTemplateID, ParameterDirection.Input));

                    StringBuilder sb = new StringBuilder();
                    sb.Append("SELECT form_sort FROM form_templates WHERE form_template_id=@TemplateID");

                    DatabaseClient _dbClient = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance);

                    using (SmartDataReader sdr = new SmartDataReader(sb.ToString(), _dbClient, _prmList.ToArray()))
                    {
                        if (sdr.Read())
                        {
                            sFormSortFrmDB = !sdr["form_sort"].IsNull ? ((NGValue)sdr["form_sort"]).GetValue().ToString().Trim() : "";
                        } // if
                    }
                }
                catch (Exception _e)
                {
                    Helper.MISC.MMErrorMsg(_e);
                }

                //Nothing came back from the database
                if (string.IsNullOrEmpty(sFormSortFrmDB)) {
                    return sbOrderBy.ToString();
                }
            }

            sbOrderBy = sbOrderBy.Clear();
            sbOrderBy.Append("Order by ");
            
            int _Pos = 0;

            // Parts are separated by ';'. In each part, the text before the first comma is the
            // field number; the text after it is not read.
            string[] _sFormSort = sFormSortFrmDB.Split(';');

            string[] _Fields = SqlSelectList.Split(',');

            foreach (string sFls in _sFormSort) {

                // A part without a comma adds nothing.
                if (sFls.Contains(","))
                {
                    sFldNumber = sFls.Substring(0, sFls.IndexOf(","));
                    sColAlias = GetColumnAlias(sFldNumber);

                    foreach (string s in _Fields)
                    {
                        ++_Pos;
                        if (sColAlias == s)
                        {
                            // A position already present is not added twice. The check looks for
                            // it after a space or a comma and before a comma.
                            if (sbOrderBy.ToString().Contains("," + _Pos.ToString() + ",") ||
                                sbOrderBy.ToString().Contains(" " + _Pos.ToString() + ","))
                            {
                                break;
                            }

                            sbOrderBy.Append(_Pos.ToString());
                            sbOrderBy.Append(",");
                            break;
                        }
                    }
                }

                _Pos = 0;
            } // for

            // When no sort field matched a select column, the result falls back to "Order by 1".
            if (sbOrderBy.ToString() == "Order by ")
            {
                sbOrderBy.Append("1");
                return sbOrderBy.ToString();
            }
            else
            {
                return sbOrderBy.ToString().TrimEnd(',');
            }
        }

        /// <summary>
        /// Looks up one field's alias, lowercased and with spaces removed to match the select list
        /// tokens. It returns empty when the field is missing or the read fails, and uses its own
        /// connection, disposed at the end.
        /// </summary>
        private string GetColumnAlias(string sFieldNumber)
        {
            string sColumnAlias = "";
            List<SmartParam> prmList = new List<SmartParam>();
            StringBuilder sbSQL = new StringBuilder();
            DatabaseClient _DBClient = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance);

            prmList.Add(new SmartParam("@FieldNumber", sFieldNumber, ParameterDirection.Input));
            sbSQL.Append("SELECT column_alias from repos_field WHERE field_number = @FieldNumber");

            try
            {
                using (SmartDataReader _sdr = new SmartDataReader(sbSQL.ToString(), _DBClient, prmList.ToArray()))
                {
                    if (_sdr.Read())
                    {
                        sColumnAlias = !_sdr["column_alias"].IsNull ? ((NGValue)_sdr["column_alias"]).GetValue().ToString().ToLower().Replace(" ", "") : "";
                    }
                }
            }
            catch (Exception _e)
            {
                Helper.MISC.MMErrorMsg(_e);
            }
            finally
            {
                _DBClient.Dispose();
                _DBClient = null;
            }

            return sColumnAlias;
        }
        #endregion

        //SaveLetterTemplate
        public bool SaveLetterTemplate(Letter _letter, bool bNewTemplate, Dictionary<List<string>, TXTextControl.TextField> LetterFields)
        {
            string[] _panelIDs = new String[LetterFields.Count];
            int _panelCounter = 0;
            DatabaseClient _dbClient = null;
            bool bReturn = false;
            // isSaveError is reset on each call. Only a non-success output and a negative return
            // code set it, so an exception raised by the call itself ends the loop without the
            // template cleanup below.
            isSaveError = false;

            if (string.IsNullOrEmpty(_letter.Name))
            {
                MessageBox.Show("You must provide a name for the template.", "", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                bReturn = false;
            }
            else if (LetterFields.Count() > 0)
            {
                //Counter for field Order number
                _panelCounter = -1;
                string _panelId = string.Empty;
                int _isNew = 0, _isDelete = 0;
                
                if(bNewTemplate)
                    _isNew = 1;
                
                foreach (KeyValuePair<List<string>, TXTextControl.TextField> LtrField in LetterFields)
                {
                    if (!string.IsNullOrEmpty(LtrField.Value.Text.ToString()) && LtrField.Value.ID > 0)
                    {
                        _panelCounter++;

                        List<string> _action = LtrField.Key;
                        if (_action.Contains("D"))
                        {
                            _isDelete = 1;
                            _panelId = GetLetterFieldDetails(_letter.FormID, LtrField.Value.ID.ToString());
                            _panelIDs[_panelCounter] = _panelId;
                        }
                        else if (_action.Contains("I"))
                        {
                            _panelId = Guid.NewGuid().ToString();
                            _panelIDs[_panelCounter] = _panelId;
                            _isDelete = 0;
                        }

                        // A "D" field whose panel is not found gets an empty id, and no call is
                        // made for it.
                        if (_panelId != string.Empty)
                        {
                            // Each field gets its own connection, disposed in the finally block
                            // even when the loop breaks.
                            _dbClient = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance);

                            List<SmartParam> _storedPrmList = new List<SmartParam>();
                            string _result = "";

                            _storedPrmList.Add(new SmartParam("pi_PanelID", _panelIDs[_panelCounter], ParameterDirection.Input));
                            _storedPrmList.Add(new SmartParam("pi_FieldNumber", LtrField.Value.ID, ParameterDirection.Input));
                            _storedPrmList.Add(new SmartParam("pi_LetterID", _letter.FormID, ParameterDirection.Input));
                            _storedPrmList.Add(new SmartParam("pi_IsNewTemplate", _isNew, ParameterDirection.Input));
                            _storedPrmList.Add(new SmartParam("pi_IsPanelDelete", _isDelete, ParameterDirection.Input));
                            _storedPrmList.Add(new SmartParam("pi_CreatedBy", _letter.CreatedBy, ParameterDirection.Input));
                            _storedPrmList.Add(new SmartParam("pi_ModifiedBy", _letter.ModifiedBy, ParameterDirection.Input));
                            SmartParam _resultPrm = new SmartParam("pi_Result", DBCommand.DbDataTypes.AdoString, ParameterDirection.Output);
                            _storedPrmList.Add(_resultPrm);

                            try
                            {
                                int _saveResult = _dbClient.ExecuteStoredProcedure("ng_saveletter_reposdata", _storedPrmList.ToArray());

                                _result = _resultPrm.Value.ToString();

                                // Example: code 0 with the output "success" counts as saved. Code
                                // 0 with any other text throws that text, which the catch reports
                                // before leaving the loop.
                                if (_saveResult == 0)
                                {
                                    if (!_result.ToLower().Equals("success"))
                                    {
                                        isSaveError = true;
                                        throw new Exception(_result);
                                    }
                                    bReturn = true;
                                }
                                else if (_saveResult < 1)
                                {
                                    bReturn = false;
                                    isSaveError = true;
                                    
                                }
                                else
                                {
                                    bReturn = true;
                                }
                            }
                            catch (Exception ex)
                            {
                                bReturn = false;
                                Helper.MISC.MMErrorMsg(ex);
                                break;
                            }
                            finally
                            {
                                _dbClient.Dispose();
                                _dbClient = null;
                                _storedPrmList.Clear();
                            }
                        }
                    }
                }
            }
            else
            {
                bReturn = true;
            }

            if (isSaveError)
            {
                // Only a new template is removed on error. An existing template keeps whatever was
                // saved before the failure.
                if (bNewTemplate)
                {
                    DeleteLetterTemplate(_letter.FormID);
                }
            }

            return bReturn;
        }

        /// <summary>
        /// Rebuilds a template's repository rows. It first deletes the template's panels, their
        /// links and the template row. It then inserts one panel and one link for each alias token
        /// that has a field number, and finally the template row with type number 2. All statements
        /// run in that order through ExecuteMultipleSQL, which stops at the first failure. Values
        /// are placed in quoted literals after SqlLiteral doubles their quotes.
        /// </summary>
        public bool SaveLetterTemplate(Letter _letter)
        {
            bool _result = false;

            List<string> _queryPrms = new List<string>();
            string _letterTemplateID = SqlLiteral(_letter.FormID);
            StringBuilder _queryString = new StringBuilder();
            string _newGuid = "";

            try
            {
                // This replaces the shared _dbClient that ExecuteMultipleSQL uses; it is disposed
                // and set to null in the finally block.
                _dbClient = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance);

                #region Delete Letter Repository Fields
                // Panel rows are deleted before their links because this subquery finds the panels
                // through repos_template_panel.
                _queryPrms.Add("DELETE FROM repos_panel WHERE panel_id IN (SELECT panel_id FROM repos_template_panel WHERE repos_template_id = '" + _letterTemplateID + "')");
                _queryPrms.Add("DELETE FROM repos_template_panel WHERE repos_template_id = '" + _letterTemplateID + "'");
                _queryPrms.Add("DELETE FROM repos_template WHERE repos_template_id = '" + _letterTemplateID + "'");
                #endregion Delete Letter Repository Fields

                #region Save Letter Repository Fields
                foreach (Utilities.AliasToken _token in _letter.AliasTokenTable)
                {
                    if (!string.IsNullOrEmpty(_token.FieldNumber))
                    {
                        // One GUID serves as both the new panel's id and its link, with fixed
                        // layout defaults for every panel.
                        _newGuid = Guid.NewGuid().ToString();

                        _queryString.Append("INSERT INTO repos_panel ");
                        _queryString.Append("(panel_id, field_number, font_name, font_size, font_underline_ind, font_bold_ind, font_italic_ind, field_row, field_left, field_width, field_height, field_format, text_alignment, field_top, text_angle, font_color, create_timestamp, created_by, modify_timestamp, modified_by) ");
                        _queryString.Append("VALUES ");
                        _queryString.Append("('" + _newGuid + "', '" + SqlLiteral(_token.FieldNumber) + "', 'Arial', '12', 'N', 'N', 'N', 1, 1, 1, 1, 0, 'LM', NULL, 0, 0, GETDATE(), 0, GETDATE(), 0)");
                        _queryPrms.Add(_queryString.ToString());

                        _queryString.Clear();

                        _queryString.Append("INSERT INTO repos_template_panel (repos_template_id, panel_id, create_timestamp, created_by, modify_timestamp, modified_by) ");
                        _queryString.Append("VALUES ");
                        _queryString.Append("('" + _letterTemplateID + "', '" + _newGuid + "', GETDATE(), 0, GETDATE(), 0)");
                        _queryPrms.Add(_queryString.ToString());

                        _queryString.Clear();
                    }
                }
                #endregion Save Letter Repository Fields

                #region Save Letter Repository
                _queryString.Append("INSERT INTO repos_template (repos_template_id, template_type_number, create_timestamp, created_by, modify_timestamp, modified_by) ");
                _queryString.Append("VALUES ");
                _queryString.Append("('" + _letterTemplateID + "', 2, GETDATE(), 0, GETDATE(), 0)");
                _queryPrms.Add(_queryString.ToString());

                _queryString.Clear();
                #endregion Save Letter Repository

                _result = ExecuteMultipleSQL(ref _queryPrms);
            }
            catch (Exception ex)
            {
                Helper.MISC.MMErrorMsg(ex);
            }
            finally
            {
                _dbClient.Dispose();
                _dbClient = null;
            }

            return _result;
        }

        /// <summary>
        /// Reads the panels of an existing template and returns one text field per panel, named and
        /// filled with the display name. Each key is a new list holding "I", the insert action that
        /// SaveLetterTemplate acts on. The keys are distinct list instances, so entries never
        /// collide in the dictionary. A field number outside the Int16 range throws, which ends the
        /// read with the fields gathered so far.
        /// </summary>
        public Dictionary<List<string>, TXTextControl.TextField> CopyLetterTemplate(string LetterID)
        {
            List<SmartParam> LetterParams = new List<SmartParam>();
            Dictionary<List<string>, TXTextControl.TextField> mergeFields = new Dictionary<List<string>, TXTextControl.TextField>();
            DatabaseClient dbclient = null;
            StringBuilder sb = new StringBuilder();

            LetterParams.Add(new SmartParam("@LetterID", LetterID, System.Data.ParameterDirection.Input));

            sb.Append("select panel_id, rf.display_name, rf.field_number from repos_panel rp inner join repos_field rf on rf.field_number = rp.field_number ");
            sb.Append("where rp.panel_id in (select panel_id from repos_template_panel where repos_template_id= @LetterID)");

            dbclient = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance);

            try
            {
                using (SmartDataReader sdr = new SmartDataReader(sb.ToString(), dbclient, LetterParams.ToArray()))
                {
                    while (sdr.Read())
                    {
                        TXTextControl.TextField newField = new TXTextControl.TextField();
                        string fieldNumber = ((NGValue)sdr["field_number"]).GetValue().ToString();
                        string displayName = ((NGValue)sdr["display_name"]).GetValue().ToString();
                        newField.ID = Convert.ToInt16(fieldNumber);
                        newField.Name = displayName;
                        newField.Text = displayName;
                        List<string> fieldAction = new List<string>();
                        fieldAction.Add("I");
                        mergeFields.Add(fieldAction, newField);
                    }

                }
            }
            catch (Exception ex)
            {
                if (Helper.MISC.SilentMode)
                {
                    Helper.MISC.WriteToDebugLogFile("Error deleting from repos_template_panel. " + ex.ToString());
                }
                else
                {
                    MessageBox.Show("Error deleting from repos_template_panel. " + ex.ToString());
                }
            }
            finally
            {
                dbclient.Dispose();
                dbclient = null;
                sb = sb.Clear();
                LetterParams.Clear();
            }

            return mergeFields;
        }

        /// <summary>
        /// Finds the panel that holds a field within a template, using only the first row. It
        /// returns empty when there is none or the read fails.
        /// </summary>
        public string GetLetterFieldDetails(string LetterID, string FieldNumber)
        {
            string _panelId = string.Empty;
            List<SmartParam> LetterParams = new List<SmartParam>();
            LetterParams.Add(new SmartParam("@LetterID", LetterID, System.Data.ParameterDirection.Input));
            LetterParams.Add(new SmartParam("@FieldNumber", FieldNumber, System.Data.ParameterDirection.Input));
            
            StringBuilder sbQuery = new StringBuilder();
            sbQuery.Append("Select rp.panel_id from repos_panel rp inner join repos_template_panel rtp ");
            sbQuery.Append("on rp.panel_id=rtp.panel_id inner join repos_template rt ");
            sbQuery.Append("on rt.repos_template_id=rtp.repos_template_id ");
            sbQuery.Append("where rp.field_number = @FieldNumber and rt.repos_template_id=@LetterID");

            DatabaseClient dbclient = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance);
            try
            {
                using (SmartDataReader sdr = new SmartDataReader(sbQuery.ToString(), dbclient, LetterParams.ToArray()))
                {
                    if (sdr.Read())
                    {
                        _panelId = !sdr["panel_id"].IsNull ? ((NGValue)sdr["panel_id"]).GetValue().ToString() : string.Empty;
                    } // IsNull check
                }
            }
            catch (Exception ex)
            {
                Helper.MISC.MMErrorMsg(ex);
            }
            finally
            {
                dbclient.Dispose();
                dbclient = null;
            }

            return _panelId;
        }

        /// <summary>
        /// Removes a template's repository data through ng_deleteletter_reposdata. Errors are shown
        /// and swallowed, so callers get no result either way.
        /// </summary>
        public void DeleteLetterTemplate(string LetterID)
        {
            List<SmartParam> LetterParams = new List<SmartParam>();
            LetterParams.Add(new SmartParam("pi_LetterID", LetterID, System.Data.ParameterDirection.Input));

            DatabaseClient dbclient = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance);
            try
            {
                dbclient.ExecuteStoredProcedure("ng_deleteletter_reposdata", LetterParams.ToArray());
            }
            catch (Exception ex)
            {
                Helper.MISC.MMErrorMsg(ex);
            }
            finally
            {
                dbclient.Dispose();
                dbclient = null;
                LetterParams.Clear();
            }
        } 
       
        /// <summary>
        /// Returns the country description for a zip code from the master list. It returns empty
        /// when the zip or its country is not found, or when the read fails.
        /// </summary>
        public string GetLetterZipCountry(string zipcode)
        {
            string _countryName = string.Empty;
           
            List<SmartParam> LetterParams = new List<SmartParam>();
            LetterParams.Add(new SmartParam("@zipcode", zipcode, System.Data.ParameterDirection.Input));

            StringBuilder sbQuery = new StringBuilder();
            sbQuery.Append("select mstr_list_item_desc from mstr_lists where mstr_list_item_id = (select country_id  from zip_mstr where zip=@zipcode)");

            DatabaseClient dbclient = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance);
            try
            {
                using (SmartDataReader sdr = new SmartDataReader(sbQuery.ToString(), dbclient, LetterParams.ToArray()))
                {
                    if (sdr.Read())
                    {
                        _countryName = !sdr["mstr_list_item_desc"].IsNull ? ((NGValue)sdr["mstr_list_item_desc"]).GetValue().ToString() : string.Empty;
                    } // IsNull check
                }
            }
            catch (Exception ex)
            {
                Helper.MISC.MMErrorMsg(ex);
            }
            finally
            {
                dbclient.Dispose();
                dbclient = null;
            }

            return _countryName;
        }

        #region Properties
        /// <summary>
        /// A value set by the caller wins. Otherwise the value is taken from Helper.MISC on first
        /// read and kept. In silent mode a missing value throws instead.
        /// </summary>
        public string EnterpriseID
        {
            get
            {
                if (string.IsNullOrEmpty(_EnterpriseID))
                {
                    if (!Helper.MISC.SilentMode)
                    {
                        _EnterpriseID = Helper.MISC.EnterpriseID;
                    }
                    else
                    {
                        throw new System.Exception("The EnterpiseID for Letters must be provided.");
                    }
                }

                return _EnterpriseID;
            }
            set { _EnterpriseID = value; }
        }

        /// <summary>
        /// Same rule as EnterpriseID: a caller's value first, otherwise Helper.MISC outside silent
        /// mode, otherwise an exception.
        /// </summary>
        public string PracticeID
        {
            get
            {
                if (string.IsNullOrEmpty(_PracticeID))
                {
                    if (!Helper.MISC.SilentMode)
                    {
                        _PracticeID = Helper.MISC.PracticeID;
                    }
                    else
                    {
                        throw new System.Exception("The PracticeID for Letters must be provided.");
                    }
                }

                return _PracticeID;
            }
            set { _PracticeID = value; }
        }

        /// <summary>
        /// Name of the recipient key column. "recall_key" makes GetData select recall_plan_id and
        /// enables the #TRecall replacement. The name also selects which system.&lt;name&gt;
        /// placeholder ParseSystemInfo fills with each source id.
        /// </summary>
        public string SourceKey
        {
            get { return msSourceKey; }
            set { msSourceKey = value; }
        }

        public List<String> SourceIDs
        {
            get { return _SourceIDs; }
            set { _SourceIDs = value; }
        }

        /// <summary>
        /// Sort text in the same ';'-separated form as form_sort. When set, it overrides the
        /// database value in GetOrderBy.
        /// </summary>
        public string TemplateSortFields
        {
            get { return msTemplateSortFields; }
            set { msTemplateSortFields = value; }
        }

        public List<TXTextControl.TextField> ExportHeaderFields
        {
            get { return _HeaderFields; }
            set { _HeaderFields = value; }
        }

        /// <summary>
        /// Set by SaveLetterTemplate when the stored procedure reports failure through its output
        /// or a negative return code.
        /// </summary>
        public bool isSaveError
        {
            get;
            set;
        }

        /// <summary>
        /// Used only for the recall_key source, where it replaces #TRecall in INSERT statements.
        /// </summary>
        public string RecallTempTableName
        {
            get;
            set;
        }

        #endregion

        #region Structures
        /// <summary>
        /// One alias already gathered for a table within a process group. GetData uses the list to
        /// add each alias once per table and group.
        /// </summary>
        private struct TableColumnAlias
        {
            public string TableName;
            public string ColumnName;
            public int ProcessGroup;

            public TableColumnAlias(string tableName, string columnName, int processGrp)
            {
                TableName    = tableName;
                ColumnName   = columnName;
                ProcessGroup = processGrp;
            }
        }

        /// <summary>
        /// One token and the value it was replaced with. The shared _Tokens list of these lasts for
        /// the object's lifetime.
        /// </summary>
        private struct TokenReplacementValue
        {
            public string Token;
            public string ReplacementValue;

            public TokenReplacementValue(string token, string replacementValue)
            {
                Token            = token;
                ReplacementValue = replacementValue;
            }
        }

        /// <summary>
        /// One entry of the final select list: the format column (order 1) or the alias (order 2)
        /// of the field whose query sits at sorted row TokenGroup, plus the format's field count
        /// used for sorting.
        /// </summary>
        private struct SelectField
        {
            public string Token;
            public int TokenOrder;
            public int TokenGroup;
            public int TokenFieldCount;

            public SelectField(string token, int tokenOrder, int tokenGroup, int tokenFieldCount)
            {
                Token           = token;
                TokenOrder      = tokenOrder;
                TokenGroup      = tokenGroup;
                TokenFieldCount = tokenFieldCount;
            }
        }
        #endregion
    }
}
