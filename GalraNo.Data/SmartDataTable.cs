using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using GalraNo.Data.GenericProvider;

namespace GalraNo.Data
{
    /// <summary>
    /// The rows of a query held in memory, keyed by the table's primary key; rows added, changed or merged
    /// are written back to the queried table by Update.
    /// </summary>
    public class SmartDataTable : IEnumerable<SmartRow>, IDisposable
    {
        private readonly string m_CommandText;
        private readonly SmartParam[] m_Parameters;
        private readonly Concurrency m_Concurrency;
        private DataTable m_Table;
        private readonly List<string> m_Queried = new List<string>();

        public SmartDataTable(string commandText, DatabaseClient client, params SmartParam[] parameters)
            : this(commandText, client, Concurrency.LastCallWins, parameters)
        {
        }

        /// <summary>readOnly: the rows are only read (no Update).</summary>
        public SmartDataTable(string commandText, DatabaseClient client, bool readOnly, params SmartParam[] parameters)
            : this(commandText, client, readOnly ? Concurrency.ReadOnly : Concurrency.LastCallWins, parameters)
        {
        }

        public SmartDataTable(string commandText, DatabaseClient client, Concurrency concurrency, params SmartParam[] parameters)
        {
            m_CommandText = commandText;
            m_Parameters = parameters ?? new SmartParam[0];
            m_Concurrency = concurrency;
            DatabaseClient = client;
            m_Table = new DataTable();
            // The rows are held as the database gives them: the key (for Update) is taken from the schema, but its
            // unique rule and the text lengths that the ODBC schema reports are not enforced, as a SQL Server data
            // table loads a query's rows.
            new DataSet { EnforceConstraints = false }.Tables.Add(m_Table);
            using (DBCommand cmd = client.CreateDBCommand(commandText, m_Parameters))
            {
                DbDataAdapter adapter = ProviderFactory.CreateDataAdapter(client.DBDriverType);
                ((IDbDataAdapter)adapter).SelectCommand = cmd.Command;
                if (concurrency != Concurrency.ReadOnly && !SqlText.IsProcedureName(commandText))
                    adapter.MissingSchemaAction = MissingSchemaAction.AddWithKey;
                cmd.Run(() => adapter.Fill(m_Table));
            }
            foreach (DataColumn c in m_Table.Columns)
                m_Queried.Add(c.ColumnName);
        }

        /// <summary>The client that Update (and GetDate values) use.</summary>
        public DatabaseClient DatabaseClient { get; set; }

        public DataTable DataTable
        {
            get { return m_Table; }
        }

        public DataColumnCollection Columns
        {
            get { return m_Table.Columns; }
        }

        public DataRowCollection Rows
        {
            get { return m_Table.Rows; }
        }

        public int Count
        {
            get { return m_Table.Rows.Count; }
        }

        public SmartRow this[int index]
        {
            get { return new SmartRow(this, m_Table.Rows[index]); }
        }

        public SmartRow NewRow()
        {
            return new SmartRow(this, m_Table.NewRow());
        }

        public void Add(SmartRow row)
        {
            m_Table.Rows.Add(row.DataRow);
        }

        /// <summary>The row with these primary-key values, or null.</summary>
        public SmartRow Find(params object[] keyValues)
        {
            for (int i = 0; i < keyValues.Length; i++)
            {
                var ng = keyValues[i] as GalraNo.Core.NGValue;
                if (ng != null)
                    keyValues[i] = ng.Value;
            }
            DataRow row = keyValues.Length == 1 ? m_Table.Rows.Find(keyValues[0]) : m_Table.Rows.Find(keyValues);
            return row == null ? null : new SmartRow(this, row);
        }

        public void Merge(DataTable table, bool preserveChanges, MissingSchemaAction missingSchemaAction)
        {
            m_Table.Merge(table, preserveChanges, missingSchemaAction);
        }

        /// <summary>Merges the rows as new ones: rows whose key is here already change it, the others are inserted.</summary>
        public void MergeForceAdd(DataTable table, bool preserveChanges, MissingSchemaAction missingSchemaAction)
        {
            DataTable copy = table.Copy();
            foreach (DataRow r in copy.Rows)
            {
                if (r.RowState == DataRowState.Unchanged)
                    r.SetAdded();
            }
            m_Table.Merge(copy, preserveChanges, missingSchemaAction);
        }

        /// <summary>Writes added, changed and deleted rows to the database.</summary>
        public void Update()
        {
            UpdateAndCount();
        }

        /// <summary>Writes the changes; returns the number of rows written.</summary>
        public int UpdateAndCount()
        {
            if (m_Concurrency == Concurrency.ReadOnly)
                throw new SmartDBException("The table was read as read-only and cannot be updated.");
            DatabaseClient client = DatabaseClient;
            if (client == null || !client.IsConnected)
                throw new SmartDBException("The table has no open DatabaseClient to update through.");
            string held = HeldColumnsCommandText(client);
            using (DBCommand select = held == null ? client.CreateDBCommand(m_CommandText, m_Parameters) : client.CreateDBCommand(held))
            {
                DbDataAdapter adapter = ProviderFactory.CreateDataAdapter(client.DBDriverType);
                ((IDbDataAdapter)adapter).SelectCommand = select.Command;
                using (DbCommandBuilder builder = ProviderFactory.CreateCommandBuilder(client.DBDriverType, adapter))
                {
                    builder.ConflictOption = m_Concurrency == Concurrency.Optimistic
                        ? ConflictOption.CompareAllSearchableValues : ConflictOption.OverwriteChanges;
                    return select.Run(() =>
                    {
                        DbCommand insert = builder.GetInsertCommand();
                        DbCommand update = builder.GetUpdateCommand();
                        DbCommand delete = builder.GetDeleteCommand();
                        foreach (DbCommand c in new[] { insert, update, delete })
                        {
                            c.Transaction = client.CurrentTransaction;
                            c.CommandTimeout = client.SmartCommandTimeout;
                        }
                        ((IDbDataAdapter)adapter).InsertCommand = insert;
                        ((IDbDataAdapter)adapter).UpdateCommand = update;
                        ((IDbDataAdapter)adapter).DeleteCommand = delete;
                        return adapter.Update(m_Table);
                    });
                }
            }
        }

        /// <summary>
        /// Where the caller dropped some of the queried columns from the rows in memory (as a row-version column
        /// that is never written), a select of the held columns of the query's table, for the statements to be
        /// built from; else null.
        /// </summary>
        private string HeldColumnsCommandText(DatabaseClient client)
        {
            if (m_Queried.TrueForAll(m_Table.Columns.Contains))
                return null;
            DataTable schema;
            using (DBCommand cmd = client.CreateDBCommand(m_CommandText, m_Parameters))
            using (IDataReader reader = cmd.Run(() => cmd.ExecuteReader(CommandBehavior.SchemaOnly | CommandBehavior.KeyInfo)))
                schema = reader.GetSchemaTable();
            var held = new List<string>();
            string table = null;
            foreach (DataRow c in schema.Rows)
            {
                string name = c["ColumnName"].ToString();
                if (!m_Table.Columns.Contains(name))
                    continue;
                held.Add(name);
                if (string.IsNullOrEmpty(table) && schema.Columns.Contains("BaseTableName"))
                    table = c["BaseTableName"] as string;
            }
            return string.IsNullOrEmpty(table) ? null : "SELECT " + string.Join(", ", held) + " FROM " + table;
        }

        internal DateTime ServerNow()
        {
            return DatabaseClient != null && DatabaseClient.IsConnected ? DatabaseClient.ServerNow() : DateTime.Now;
        }

        public IEnumerator<SmartRow> GetEnumerator()
        {
            foreach (DataRow row in m_Table.Rows)
                yield return new SmartRow(this, row);
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }

        public void Dispose()
        {
            if (m_Table != null)
            {
                m_Table.Dispose();
                m_Table = null;
            }
        }
    }
}
