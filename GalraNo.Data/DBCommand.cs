using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Data.Odbc;
using GalraNo.Data.GenericProvider;

namespace GalraNo.Data
{
    /// <summary>
    /// A command of a DatabaseClient or DBDriver. Parameters are named; on an ODBC connection the
    /// @name markers of the text (or the order the parameters were added in) give their positions.
    /// </summary>
    public class DBCommand : IDisposable, IDbCommand
    {
        /// <summary>Column types that parameters are declared with.</summary>
        public enum DbDataTypes
        {
            VarChar, VARCHAR = VarChar, VAR = VarChar, DBVarChar = VarChar, VarDbCharType = VarChar,
            String, STRING = String, NGString = String, DBString = String, STRINGType = String, AdoString = String,
            Char, CHAR = Char, NGChar = Char, DBChar = Char, CharType = Char, SmallChar = Char, eCHAR = Char, ENUM = Char,
            Text, dbText = Text, CLOB = Text,
            Int, INT = Int, Integer = Int, INTEGER = Int, NGInteger = Int, IntType = Int, Int32 = Int, eINT32 = Int, DBINT = Int,
            SMALLINT, NGSmallInt = SMALLINT, SmallIntType = SMALLINT, NGTime = SMALLINT,
            Decimal, DBDecimal = Decimal, NGAmount = Decimal,
            DateTime, DATETIME = DateTime, DBDate = DateTime, DATE = DateTime, TIMESTAMP = DateTime, DateTimeInt = DateTime,
            Guid, Uniqueidentifier = Guid, UNIQUEIDENTIFIER = Guid, NGUniqueId = Guid, GUIDType = Guid, eGuid = Guid, SYSGUID = Guid,
            VarBinary, BLOB = VarBinary,
            BIT, Boolean = BIT
        }

        private readonly DatabaseDriver m_Driver;
        private IDbCommand m_Command;
        private List<KeyValuePair<SmartParam, IDataParameter>> m_SmartParams = new List<KeyValuePair<SmartParam, IDataParameter>>();

        internal DBCommand(DatabaseDriver driver, IDbCommand command)
        {
            m_Driver = driver;
            m_Command = command;
        }

        /// <summary>
        /// On ODBC, the parameter names in the order of the text's positional markers (set by
        /// DBDriver.CreateCommand); the parameters added by name are put in that order before the command runs.
        /// </summary>
        internal List<string> MarkerNames;

        /// <summary>The provider's own command (its parameters in marker order).</summary>
        public IDbCommand Command
        {
            get { ArrangeMarkers(); return m_Command; }
        }

        private void ArrangeMarkers()
        {
            if (MarkerNames == null || m_Command == null)
                return;
            var byName = new Dictionary<string, IDataParameter>(StringComparer.OrdinalIgnoreCase);
            foreach (IDataParameter p in m_Command.Parameters)
                if (!byName.ContainsKey(p.ParameterName))
                    byName[p.ParameterName] = p;
            bool inOrder = m_Command.Parameters.Count == MarkerNames.Count;
            for (int i = 0; i < MarkerNames.Count; i++)
            {
                if (!byName.ContainsKey(MarkerNames[i]))
                    return;
                inOrder = inOrder && string.Equals(((IDataParameter)m_Command.Parameters[i]).ParameterName, MarkerNames[i], StringComparison.OrdinalIgnoreCase);
            }
            if (inOrder)
                return;
            var used = new HashSet<IDataParameter>();
            m_Command.Parameters.Clear();
            foreach (string name in MarkerNames)
            {
                IDataParameter p = byName[name];
                if (!used.Add(p))
                {
                    // A marker used twice needs a parameter of its own.
                    IDbDataParameter copy = m_Command.CreateParameter();
                    copy.ParameterName = p.ParameterName;
                    copy.DbType = p.DbType;
                    copy.Direction = p.Direction;
                    copy.Value = p.Value;
                    p = copy;
                }
                m_Command.Parameters.Add(p);
            }
        }

        public string CommandText
        {
            get { return m_Command.CommandText; }
            set { m_Command.CommandText = value; }
        }

        public CommandType CommandType
        {
            get { return m_Command.CommandType; }
            set { m_Command.CommandType = value; }
        }

        public IDbConnection Connection
        {
            get { return m_Command.Connection; }
            set { m_Command.Connection = value; }
        }

        public IDbTransaction Transaction
        {
            get { return m_Command.Transaction; }
            set { m_Command.Transaction = value; }
        }

        public IDataParameterCollection Parameters
        {
            get { return m_Command.Parameters; }
        }

        public IDbDataParameter CreateParameter(string name, DbDataTypes type)
        {
            IDbDataParameter p = m_Command.CreateParameter();
            p.ParameterName = name;
            p.DbType = ToDbType(type);
            return p;
        }

        public IDbDataParameter CreateParameter(string name, DbDataTypes type, int size)
        {
            IDbDataParameter p = CreateParameter(name, type);
            p.Size = size;
            return p;
        }

        // The rest of IDbCommand, for callers that hold the command as one.
        int IDbCommand.CommandTimeout
        {
            get { return m_Command.CommandTimeout; }
            set { m_Command.CommandTimeout = value; }
        }

        UpdateRowSource IDbCommand.UpdatedRowSource
        {
            get { return m_Command.UpdatedRowSource; }
            set { m_Command.UpdatedRowSource = value; }
        }

        void IDbCommand.Cancel()
        {
            m_Command.Cancel();
        }

        void IDbCommand.Prepare()
        {
            m_Command.Prepare();
        }

        IDbDataParameter IDbCommand.CreateParameter()
        {
            return m_Command.CreateParameter();
        }

        public int ExecuteNonQuery()
        {
            return Run(() => m_Command.ExecuteNonQuery());
        }

        /// <summary>As ExecuteNonQuery; used by the database log writer, so that its failures are not logged again.</summary>
        public int ExecuteNonQueryNoLogging()
        {
            return Run(() => m_Command.ExecuteNonQuery());
        }

        public IDataReader ExecuteReader()
        {
            return Run(() => m_Command.ExecuteReader());
        }

        public IDataReader ExecuteReader(CommandBehavior behavior)
        {
            return Run(() => m_Command.ExecuteReader(behavior));
        }

        public object ExecuteScalar()
        {
            return Run(() => m_Command.ExecuteScalar());
        }

        public void Dispose()
        {
            if (m_Command != null)
            {
                m_Command.Dispose();
                m_Command = null;
            }
        }

        /// <summary>Binds SmartParams: by the @name markers of the text, else in the order given.</summary>
        internal void Bind(SmartParam[] parameters)
        {
            parameters = parameters ?? new SmartParam[0];
            if (m_Command.CommandType == CommandType.Text && SqlText.IsProcedureName(m_Command.CommandText))
            {
                m_Command.CommandType = CommandType.StoredProcedure;
            }

            if (m_Command.CommandType == CommandType.StoredProcedure)
            {
                if (ProviderFactory.IsOdbc(m_Driver))
                {
                    // ODBC calls a procedure through the escape sequence, one marker per parameter.
                    var marks = new string[parameters.Length];
                    for (int i = 0; i < marks.Length; i++)
                        marks[i] = "?";
                    m_Command.CommandText = "{call " + m_Command.CommandText.Trim() + "(" + string.Join(",", marks) + ")}";
                    m_Command.CommandType = CommandType.Text;
                }
                foreach (SmartParam sp in parameters)
                    Add(sp);
                return;
            }

            var byName = new Dictionary<string, SmartParam>(StringComparer.OrdinalIgnoreCase);
            foreach (SmartParam sp in parameters)
                byName[sp.BareName] = sp;
            // A bare name stands only for a word of its own case: "WHERE audit_id = AUDIT_ID" keeps the column.
            var bare = new HashSet<string>(StringComparer.Ordinal);
            foreach (SmartParam sp in parameters)
                if (sp.Name == sp.BareName)
                    bare.Add(sp.BareName);
            var order = new List<string>();
            string text = SqlText.ReplaceNamedMarkers(m_Command.CommandText, byName.ContainsKey, bare.Contains,
                n => ProviderFactory.ParameterMarker(m_Driver, n), order);
            if (order.Count == 0)
            {
                // No named markers: the parameters stand in the order given (? markers).
                foreach (SmartParam sp in parameters)
                    Add(sp);
                return;
            }
            m_Command.CommandText = text;
            if (ProviderFactory.IsOdbc(m_Driver))
            {
                foreach (string name in order)
                    Add(byName[name]);
            }
            else
            {
                var seen = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
                foreach (string name in order)
                    if (seen.Add(name))
                        Add(byName[name]);
            }
        }

        private void Add(SmartParam sp)
        {
            IDbDataParameter p = m_Command.CreateParameter();
            p.ParameterName = ProviderFactory.IsOdbc(m_Driver) ? sp.BareName : "@" + sp.BareName;
            p.Direction = sp.Direction;
            object v = sp.BoundValue;
            if (sp.DataType.HasValue)
            {
                // A value of another kind than its declared type (036 declares Guids as VarChar and its codes and
                // messages as SMALLINT): bound as its text for a text type, as its own type where it is no number.
                DbType type = ToDbType(sp.DataType.Value);
                if (v != DBNull.Value && IsText(type) && !(v is string))
                    v = Convert.ToString(v, System.Globalization.CultureInfo.InvariantCulture);
                if (v == DBNull.Value || Converts(v, type))
                    p.DbType = type;
            }
            if (sp.Direction != ParameterDirection.Input)
            {
                if (p.Size == 0)
                    p.Size = 4000;
            }
            p.Value = v;
            m_Command.Parameters.Add(p);
            m_SmartParams.Add(new KeyValuePair<SmartParam, IDataParameter>(sp, p));
        }

        /// <summary>Copies output and return values back into the SmartParams, as SmartValues.</summary>
        internal void ReadOutputs()
        {
            foreach (var kv in m_SmartParams)
            {
                if (kv.Key.Direction != ParameterDirection.Input)
                    kv.Key.Value = new SmartValue(kv.Value.Value);
            }
        }

        internal T Run<T>(Func<T> action)
        {
            ArrangeMarkers();
            try
            {
                T result = action();
                ReadOutputs();
                return result;
            }
            catch (DbException ex)
            {
                throw new SmartDBException(ex.Message, ex) { CommandText = m_Command == null ? null : m_Command.CommandText };
            }
        }

        private static bool IsText(DbType type)
        {
            return type == DbType.AnsiString || type == DbType.AnsiStringFixedLength || type == DbType.String;
        }

        /// <summary>Whether a value converts to the declared number type (any value fits the other types).</summary>
        private static bool Converts(object value, DbType type)
        {
            if (type != DbType.Int16 && type != DbType.Int32 && type != DbType.Decimal)
                return true;
            decimal number;
            return value is IConvertible && decimal.TryParse(Convert.ToString(value, System.Globalization.CultureInfo.InvariantCulture),
                System.Globalization.NumberStyles.Number, System.Globalization.CultureInfo.InvariantCulture, out number);
        }

        internal static DbType ToDbType(DbDataTypes type)
        {
            switch (type)
            {
                case DbDataTypes.Char: return DbType.AnsiStringFixedLength;
                case DbDataTypes.VarChar: return DbType.AnsiString;
                case DbDataTypes.Text: return DbType.AnsiString;
                case DbDataTypes.Int: return DbType.Int32;
                case DbDataTypes.SMALLINT: return DbType.Int16;
                case DbDataTypes.Decimal: return DbType.Decimal;
                case DbDataTypes.DateTime: return DbType.DateTime;
                case DbDataTypes.Guid: return DbType.Guid;
                case DbDataTypes.VarBinary: return DbType.Binary;
                case DbDataTypes.BIT: return DbType.Boolean;
                default: return DbType.String;
            }
        }
    }
}
