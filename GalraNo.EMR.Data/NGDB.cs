using System;
using System.Data;
using System.Diagnostics;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data
{
    /// <summary>
    /// The database object of the EMR screens' document and security helpers: runs plain SQL text on the
    /// process's database (DatabaseClient) and fills data sets; and text helpers of their SQL (a value's quotes
    /// doubled for a literal, and undone).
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

        /// <summary>Runs the query and returns its reader; the connection closes when the reader is closed.</summary>
        public IDataReader Query(string sql, CommandBehavior behavior)
        {
            if (LogSQL)
                Trace.WriteLine(sql);
            DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance);
            return client.Query(sql, behavior | CommandBehavior.CloseConnection);
        }

        /// <summary>Writes the binary column of the reader's current row to the file: 0 when written, 1 when the column is empty or cannot be read.</summary>
        public int StoreBlobToFile(IDataReader reader, int column, string path)
        {
            try
            {
                if (reader.IsDBNull(column))
                    return 1;
                using (System.IO.FileStream file = new System.IO.FileStream(path, System.IO.FileMode.Create, System.IO.FileAccess.Write))
                {
                    byte[] buffer = new byte[65536];
                    long offset = 0;
                    long read;
                    while ((read = reader.GetBytes(column, offset, buffer, 0, buffer.Length)) > 0)
                    {
                        file.Write(buffer, 0, (int)read);
                        offset += read;
                    }
                }
                return 0;
            }
            catch (System.Exception ex)
            {
                Trace.WriteLine("StoreBlobToFile: " + ex.Message);
                return 1;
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

        /// <summary>The text with each single quote doubled (as an SQL literal holds it).</summary>
        public static string EscapeSpecialChars(string text)
        {
            return text == null ? null : text.Replace("'", "''");
        }

        /// <summary>The text with doubled single quotes made single again.</summary>
        public static string UnEscapeString(string text)
        {
            return text == null ? null : text.Replace("''", "'");
        }
    }

    /// <summary>Writes the EMR screens' errors to the trace.</summary>
    public class EventTracer
    {
        private static readonly EventTracer s_instance = new EventTracer();
        public static EventTracer Instance { get { return s_instance; } }

        public void LogEvent(Exception ex)
        {
            Trace.WriteLine(ex.ToString());
        }
    }
}
