using System;
using System.Data;

namespace GalraNo.Data
{
    /// <summary>A row of a SmartDataTable; values read and set as SmartValues.</summary>
    public class SmartRow
    {
        private readonly DataRow m_Row;
        private readonly SmartDataTable m_Table;

        internal SmartRow(SmartDataTable table, DataRow row)
        {
            m_Table = table;
            m_Row = row;
        }

        public DataRow DataRow
        {
            get { return m_Row; }
        }

        /// <summary>Marks the row deleted; the table's Update deletes it from the database.</summary>
        public void Delete()
        {
            m_Row.Delete();
        }

        public SmartValue this[string column]
        {
            get { return new SmartValue(m_Row[column]); }
            set { m_Row[column] = ToColumnValue(value); }
        }

        public SmartValue this[int ordinal]
        {
            get { return new SmartValue(m_Row[ordinal]); }
            set { m_Row[ordinal] = ToColumnValue(value); }
        }

        private object ToColumnValue(SmartValue value)
        {
            object v = value == null ? null : value.Value;
            if (ReferenceEquals(v, SmartValue.ServerDate))
                return m_Table.ServerNow();
            return v ?? DBNull.Value;
        }
    }
}
