using GalraNo.Data;

namespace GalraNo.Core.Logging
{
    /// <summary>
    /// A log writer that keeps its entries in a database table, reached by a DSN. The subclass writes each entry
    /// (WriteDBMessage) through dbClient into tableName. It lives in GalraNo.Data's assembly because it holds a
    /// DatabaseClient, while its namespace is the one its callers name.
    /// </summary>
    public abstract class DBLogWriter : LogWriter
    {
        protected string tableName;
        protected DatabaseClient dbClient;

        protected DBLogWriter(string logName, string tableName, string DSN) : base(logName)
        {
            this.tableName = tableName;
            dbClient = new DatabaseClient(DSN);
        }

        protected override void WriteEntry(QueueMsg msg)
        {
            WriteDBMessage(msg);
        }

        protected abstract void WriteDBMessage(QueueMsg msg);
    }
}
