using System.Data;
using System.Diagnostics;
using GalraNo.Core;

namespace GalraNo.Data
{
    /// <summary>
    /// The database object of the document and security helpers: runs plain SQL text on the process's
    /// database (DatabaseClient) and fills data sets.
    /// </summary>
    public class NGDB
    {
        /// <summary>The server's kind. MSSQL and MSSQLServer are two names of SQL Server, as the callers use both.</summary>
        public enum DBTypes
        {
            Unknown = 0,
            MSSQLServer = 1,
            MSSQL = MSSQLServer,
            Other = 2
        }

        /// <summary>When set, each statement is written to the trace before it runs.</summary>
        public bool LogSQL { get; set; }

        /// <summary>The name of the data source (DSN) the process uses.</summary>
        public string DatabaseName
        {
            get
            {
                using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
                    return client.DataSourceName;
            }
        }

        public DBTypes DatabaseType
        {
            get
            {
                using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    GalraNo.Data.DatabaseType type = client.DBType;
                    if (type == GalraNo.Data.DatabaseType.SqlServer)
                        return DBTypes.MSSQLServer;
                    return type == GalraNo.Data.DatabaseType.Unknown ? DBTypes.Unknown : DBTypes.Other;
                }
            }
        }

        /// <summary>Runs the query and loads its rows into the data set (a new one where ds is null).</summary>
        public void FillDataSet(string sql, ref DataSet ds)
        {
            if (LogSQL)
                Trace.WriteLine(sql);
            if (ds == null)
                ds = new DataSet();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (IDataReader reader = client.Query(sql, CommandBehavior.Default))
            {
                ds.Load(reader, LoadOption.OverwriteChanges, "Table");
            }
        }

        /// <summary>Runs the statement; returns the number of rows it touched.</summary>
        public int ExecuteNonQuery(string sql)
        {
            if (LogSQL)
                Trace.WriteLine(sql);
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                return client.ExecuteNonQuery(sql);
            }
        }
    }
}
