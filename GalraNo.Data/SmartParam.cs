using System;
using System.Data;

namespace GalraNo.Data
{
    /// <summary>A named statement or procedure parameter. Output values are copied back after execution.</summary>
    public class SmartParam
    {
        public SmartParam(string name, object value)
            : this(name, value, null, ParameterDirection.Input)
        {
        }

        public SmartParam(string name, object value, DBCommand.DbDataTypes type)
            : this(name, value, type, ParameterDirection.Input)
        {
        }

        public SmartParam(string name, object value, ParameterDirection direction)
            : this(name, value, null, direction)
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
