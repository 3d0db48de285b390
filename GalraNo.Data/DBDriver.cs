using System;
using System.Data;
using System.Data.Common;
using GalraNo.Data.GenericProvider;

namespace GalraNo.Data
{
    /// <summary>The provider side of a DatabaseClient: its connection, commands and data adapters.</summary>
    public class DBDriver
    {
        private readonly DatabaseClient m_Client;

        internal DBDriver(DatabaseClient client)
        {
            m_Client = client;
        }

        /// <summary>A new client on the same database, for the caller to use and dispose.</summary>
        public DatabaseClient DatabaseClient
        {
            get { return m_Client.OpenAnother(); }
        }

        public DatabaseDriver DBDriverType
        {
            get { return m_Client.DBDriverType; }
        }

        /// <summary>The client's open connection.</summary>
        public IDbConnection GetConnection()
        {
            return m_Client.ProviderConnection;
        }

        public DBCommand CreateCommand()
        {
            DbCommand cmd = m_Client.ProviderConnection.CreateCommand();
            cmd.CommandTimeout = m_Client.SmartCommandTimeout;
            return new DBCommand(DBDriverType, cmd);
        }

        /// <summary>
        /// A command whose text holds {0}, {1}... where the named parameters go; each becomes the driver's
        /// marker. The parameters are then added in the same order.
        /// </summary>
        public DBCommand CreateCommand(CommandType commandType, IDbTransaction transaction, string commandText, params string[] parameterNames)
        {
            DBCommand cmd = CreateCommand();
            cmd.CommandType = commandType;
            cmd.Transaction = transaction;
            if (parameterNames != null && parameterNames.Length > 0)
            {
                // ODBC markers are positional: the parameters, added in the order of the names, are bound in the
                // order their {n} appear in the text.
                if (ProviderFactory.IsOdbc(DBDriverType))
                {
                    cmd.MarkerNames = new System.Collections.Generic.List<string>();
                    foreach (System.Text.RegularExpressions.Match m in System.Text.RegularExpressions.Regex.Matches(commandText, @"\{(\d+)\}"))
                        cmd.MarkerNames.Add(parameterNames[int.Parse(m.Groups[1].Value)]);
                }
                var marks = new object[parameterNames.Length];
                for (int i = 0; i < marks.Length; i++)
                    marks[i] = ProviderFactory.ParameterMarker(DBDriverType, parameterNames[i]);
                commandText = string.Format(commandText, marks);
            }
            cmd.CommandText = commandText;
            return cmd;
        }

        public IDbDataAdapter CreateDataAdapter()
        {
            return ProviderFactory.CreateDataAdapter(DBDriverType);
        }

        public IDbDataAdapter CreateDataAdapter(string selectText)
        {
            IDbDataAdapter adapter = CreateDataAdapter();
            adapter.SelectCommand = CreateCommand(CommandType.Text, null, selectText).Command;
            return adapter;
        }
    }
}
