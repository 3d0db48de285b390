using System;
using System.Data;

namespace GalraNo.Data
{
    /// <summary>A named statement or procedure parameter. Output values are copied back after execution.</summary>
    public class SmartParam
    {
        public SmartParam(string name, object value)
            : this(name, value, (DBCommand.DbDataTypes?)null, ParameterDirection.Input)
        {
        }

        public SmartParam(string name, object value, DBCommand.DbDataTypes type)
            : this(name, value, type, ParameterDirection.Input)
        {
        }

        public SmartParam(string name, object value, ParameterDirection direction)
            : this(name, value, (DBCommand.DbDataTypes?)null, direction)
        {
        }

        public SmartParam(string name, DBCommand.DbDataTypes type, ParameterDirection direction)
            : this(name, null, type, direction)
        {
        }

        public SmartParam(string name, object value, DBCommand.DbDataTypes type, ParameterDirection direction)
            : this(name, value, (DBCommand.DbDataTypes?)type, direction)
        {
        }

        /// <summary>A parameter typed by its .NET type (e.g. a null Guid), mapped to the nearest DbDataTypes.</summary>
        public SmartParam(string name, object value, Type type, ParameterDirection direction)
            : this(name, value, ToDbDataType(type), direction)
        {
        }

        /// <summary>An output parameter typed by its .NET type, without a value of its own.</summary>
        public SmartParam(string name, Type type, ParameterDirection direction)
            : this(name, null, ToDbDataType(type), direction)
        {
        }

        private static DBCommand.DbDataTypes? ToDbDataType(Type type)
        {
            if (type == null) return null;
            if (type == typeof(Guid)) return DBCommand.DbDataTypes.Guid;
            if (type == typeof(string)) return DBCommand.DbDataTypes.VarChar;
            if (type == typeof(char)) return DBCommand.DbDataTypes.Char;
            if (type == typeof(int) || type == typeof(long)) return DBCommand.DbDataTypes.Int;
            if (type == typeof(short) || type == typeof(byte)) return DBCommand.DbDataTypes.SMALLINT;
            if (type == typeof(decimal) || type == typeof(double) || type == typeof(float)) return DBCommand.DbDataTypes.Decimal;
            if (type == typeof(DateTime)) return DBCommand.DbDataTypes.DateTime;
            if (type == typeof(bool)) return DBCommand.DbDataTypes.BIT;
            if (type == typeof(byte[])) return DBCommand.DbDataTypes.VarBinary;
            throw new ArgumentException("No database type for " + type.FullName, "type");
        }

        private SmartParam(string name, object value, DBCommand.DbDataTypes? type, ParameterDirection direction)
        {
            Name = name;
            Value = value;
            DataType = type;
            Direction = direction;
        }

        public string Name { get; private set; }

        public object Value { get; set; }

        public DBCommand.DbDataTypes? DataType { get; private set; }

        public ParameterDirection Direction { get; set; }

        /// <summary>The name without its marker (@ or :), as statements and procedures compare it.</summary>
        internal string BareName
        {
            get { return (Name ?? string.Empty).Trim().TrimStart('@', ':'); }
        }

        /// <summary>Value as bound: null becomes DBNull; a SmartValue/NGValue gives its raw value.</summary>
        internal object BoundValue
        {
            get
            {
                object v = Value;
                var ng = v as GalraNo.Core.NGValue;
                if (ng != null)
                    v = ng.Value;
                return v ?? DBNull.Value;
            }
        }

        public override string ToString()
        {
            return Name + "=" + Convert.ToString(Value);
        }
    }
}
