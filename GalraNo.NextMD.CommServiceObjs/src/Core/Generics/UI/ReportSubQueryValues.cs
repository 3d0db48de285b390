using System;
using System.Text;
using GalraNo.Core.Generics;
using GalraNo.NextMD.Data;

namespace GalraNo.Core.Generics.UI
{
    /// <summary>
    /// Serializable Type for Holding sets of SQL query results representing report sub-query
    ///	values such as Detailed Information codes, Appeal codes etc .... From the
    /// local DoAll repository - fills in results from a dataset and and caches it
    /// </summary>
    public class ReportSubQueryValues : DynamicPropertyItem{

        #region constants
        private const string FDL_ID = "ID";
        #endregion

        #region member_data
        private string m_SQL;				//Sql vmt logic: query to fill this class type with results
        /// <summary>
        /// While true, FetchItems returns 0 and skips the query; set it to false to force a
        /// refetch.
        /// </summary>
        public  bool IsPopulated;			//Boolean true or false - set this to true to keep from re-fetching with each call to fetch
        public string SQLTag;               //locally cached copy of the sql tag which should also be the table name
        public string m_dbConnectString;    //Data source
        #endregion

        #region construct

        /// <summary>
        /// Construction that populates typed Collection containing sql query results from validity file. From CDB completes the item object.
        /// </summary>
        /// <param name="cdb">ClientDatabaseConnection Instance to use for data source</param>
        /// <param name="id">string: identifies Query tag as well as table name</param>
        /// <param name="sql">string: defines sql statement query producing rows for this collection</param>
        public ReportSubQueryValues(ClientDatabaseConnection cdb, string id, string sql) {
            m_SQL = sql;
            SQLTag = id;
            IsPopulated = false;
            Clear();
            // The database is queried during construction, so a failed fetch surfaces from the
            // constructor.
            FetchItems(cdb);
        }

        /// <summary>
        /// Construction that prepares the typed Collection without fetching the query results.
        /// </summary>
        /// <param name="dbConnectString">ODBC connection string</param>
        /// <param name="id">string: identifies Query tag as well as table name</param>
        /// <param name="sql">string: defines sql statement query producing rows for this collection</param>
        public ReportSubQueryValues(string dbConnectString, string id, string sql)
        {
            m_SQL = sql;
            SQLTag = id;
            m_dbConnectString = dbConnectString;
            IsPopulated = false;
            // No query runs here; FetchItems must be called with a connection before items exist.
            Clear();
        }//proc
        #endregion

        #region methods

        /// <summary>
        /// Uses the supplied Database Connection with the previously supplied SQL string 
        /// to populate the collection of records -
        /// Can also be used to request a refresh of the underlying data when applicable
        /// NOTE: If this function is used to refresh the set, it should not be called twice 
        /// on the same IsPopulated=true condition.
        /// </summary>
        /// <param name="cdb">ClientDatabaseConnection object to be used</param>
        /// <returns></returns>
        public long FetchItems(ClientDatabaseConnection cdb){
            // Returning 0 here means "already loaded", not "zero rows", so callers can't tell the
            // two apart by count.
            if (IsPopulated) {
                return 0;
            }
            // Rows are keyed on the ID column and built into ReportSubQueryValue items.
            long items = PopulateFromDatabase(cdb, m_SQL, FDL_ID, typeof(ReportSubQueryValue)); //populate new set
            IsPopulated = true;
            return items;
        }//proc

        /// <summary>
        /// Lists the selected names for display, for example "'A', 'B'". Embedded quotes are not
        /// escaped here, so this is not for SQL. No selection gives "".
        /// </summary>
        public override string ToString() {
            int j = 0;
            StringBuilder result = new StringBuilder();
            foreach (ReportSubQueryValue r in this) {
                if (r.IsSelected) {
                    if (j!=0) {
                        result.Append(", ");
                    }	
                    result.AppendFormat("'{0}'", r.Name);
                    j++;
                }
            }
            return result.ToString(); 
        }

        public string ToSQLString() {
            int j = 0;
            StringBuilder result = new StringBuilder();
            foreach (ReportSubQueryValue r in this) {
                if (r.IsSelected) {
                    if (j!=0) {
                        result.Append(", ");
                    }	
                    // Single quotes are doubled so the ID can sit inside an SQL literal, for
                    // example O'Brien becomes 'O''Brien'. The result fills an IN list; no
                    // selection gives "", which leaves "IN ()" invalid.
                    result.AppendFormat("'{0}'", r.ID == null ? null : r.ID.Replace("'", "''"));
                    j++;
                }
            }
            return result.ToString(); 
        }
        #endregion
    }//class
}//ns
