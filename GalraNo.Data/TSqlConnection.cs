using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;

namespace GalraNo.Data
{
    /// <summary>
    /// A DatabaseClient's open ODBC connection to PostgreSQL as its callers are handed it (DBConnection): the commands
    /// made on it run their T-SQL text as PostgreSQL takes it (the SQL Server stand-in's translation, as the client's
    /// own commands do), their @name markers bound in the order the text names them. LINQ to SQL's DataContext
    /// (007 ZipRadiusDbHelper) writes T-SQL of its own on the connection it is given.
    /// </summary>
    internal sealed class TSqlConnection : DbConnection
    {
        private readonly DbConnection m_Inner;

        public TSqlConnection(DbConnection inner)
        {
            m_Inner = inner;
        }

        public override string ConnectionString
        {
            get { return m_Inner.ConnectionString; }
            set { m_Inner.ConnectionString = value; }
        }

        public override string Database
        {
            get { return m_Inner.Database; }
        }

        public override string DataSource
        {
            get { return m_Inner.DataSource; }
        }

        public override string ServerVersion
        {
            get { return m_Inner.ServerVersion; }
        }

        public override ConnectionState State
        {
            get { return m_Inner.State; }
        }

        public override void ChangeDatabase(string databaseName)
        {
            m_Inner.ChangeDatabase(databaseName);
        }

        public override void Close()
        {
            m_Inner.Close();
        }

        public override void Open()
        {
            m_Inner.Open();
        }

        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel)
        {
            return m_Inner.BeginTransaction(isolationLevel);
        }

        protected override DbCommand CreateDbCommand()
        {
            return new TSqlCommand(m_Inner.CreateCommand(), this);
        }

        private sealed class TSqlCommand : DbCommand
        {
            private readonly DbCommand m_Inner;
            private DbConnection m_Connection;
            private string m_Text;

            public TSqlCommand(DbCommand inner, DbConnection connection)
            {
                m_Inner = inner;
                m_Connection = connection;
            }

            public override string CommandText
            {
                get { return m_Text; }
                set { m_Text = value; }
            }

            public override int CommandTimeout
            {
                get { return m_Inner.CommandTimeout; }
                set { m_Inner.CommandTimeout = value; }
            }

            public override CommandType CommandType
            {
                get { return m_Inner.CommandType; }
                set { m_Inner.CommandType = value; }
            }

            public override bool DesignTimeVisible
            {
                get { return m_Inner.DesignTimeVisible; }
                set { m_Inner.DesignTimeVisible = value; }
            }

            public override UpdateRowSource UpdatedRowSource
            {
                get { return m_Inner.UpdatedRowSource; }
                set { m_Inner.UpdatedRowSource = value; }
            }

            protected override DbConnection DbConnection
            {
                get { return m_Connection; }
                set { m_Connection = value; }
            }

            protected override DbParameterCollection DbParameterCollection
            {
                get { return m_Inner.Parameters; }
            }

            protected override DbTransaction DbTransaction
            {
                get { return m_Inner.Transaction; }
                set { m_Inner.Transaction = value; }
            }

            public override void Cancel()
            {
                m_Inner.Cancel();
            }

            public override void Prepare()
            {
            }

            protected override DbParameter CreateDbParameter()
            {
                return m_Inner.CreateParameter();
            }

            /// <summary>The text as PostgreSQL takes it, its @name markers turned into ODBC's, the parameters in their order.</summary>
            private void Translate()
            {
                string text = m_Inner.CommandType == CommandType.Text ? SqlText.ForPostgreSql(m_Text) : m_Text;
                var byName = new Dictionary<string, DbParameter>(StringComparer.OrdinalIgnoreCase);
                foreach (DbParameter p in m_Inner.Parameters)
                    byName[p.ParameterName.TrimStart('@')] = p;
                var order = new List<string>();
                text = SqlText.ReplaceNamedMarkers(text, byName.ContainsKey, n => "?", order);
                if (order.Count > 0)
                {
                    var ordered = new List<DbParameter>();
                    foreach (string name in order)
                    {
                        DbParameter p = byName[name];
                        if (ordered.Contains(p))
                        {
                            // A marker used twice needs a parameter of its own.
                            DbParameter copy = m_Inner.CreateParameter();
                            copy.ParameterName = p.ParameterName;
                            copy.DbType = p.DbType;
                            copy.Direction = p.Direction;
                            copy.Value = p.Value;
                            p = copy;
                        }
                        ordered.Add(p);
                    }
                    m_Inner.Parameters.Clear();
                    foreach (DbParameter p in ordered)
                        m_Inner.Parameters.Add(p);
                }
                m_Inner.CommandText = text;
            }

            public override int ExecuteNonQuery()
            {
                Translate();
                return m_Inner.ExecuteNonQuery();
            }

            public override object ExecuteScalar()
            {
                Translate();
                return m_Inner.ExecuteScalar();
            }

            protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior)
            {
                Translate();
                return m_Inner.ExecuteReader(behavior);
            }

            protected override void Dispose(bool disposing)
            {
                if (disposing)
                    m_Inner.Dispose();
                base.Dispose(disposing);
            }
        }
    }
}
