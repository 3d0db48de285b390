using System;
using System.Data;

namespace GalraNo.Data
{
    /// <summary>Forward-only rows of a statement or procedure, read through the client's connection.</summary>
    public class SmartDataReader : IDisposable
    {
        private DBCommand m_Command;
        private IDataReader m_Reader;

        public SmartDataReader(string commandText, DatabaseClient client, params SmartParam[] parameters)
        {
            m_Command = client.CreateDBCommand(commandText, parameters);
            m_Reader = m_Command.ExecuteReader();
        }

        /// <summary>The provider's reader.</summary>
        public IDataReader InnerReader
        {
            get { return m_Reader; }
        }

        public bool Read()
        {
            try
            {
                return m_Reader.Read();
            }
            catch (System.Data.Common.DbException ex)
            {
                throw new SmartDBException(ex.Message, ex);
            }
        }

        public SmartValue this[string column]
        {
            get { return new SmartValue(m_Reader[column]); }
        }

        public SmartValue this[int ordinal]
        {
            get { return new SmartValue(m_Reader[ordinal]); }
        }

        public SmartValue GetValue(int ordinal)
        {
            return this[ordinal];
        }

        public string GetString(int ordinal)
        {
            return Convert.ToString(m_Reader.GetValue(ordinal));
        }

        public short GetInt16(int ordinal)
        {
            return Convert.ToInt16(m_Reader.GetValue(ordinal));
        }

        public DateTime GetDateTime(int ordinal)
        {
            return Convert.ToDateTime(m_Reader.GetValue(ordinal));
        }

        public bool IsDBNull(int ordinal)
        {
            return m_Reader.IsDBNull(ordinal);
        }

        public void Close()
        {
            if (m_Reader != null)
            {
                m_Reader.Close();
                m_Reader = null;
            }
            if (m_Command != null)
            {
                m_Command.Dispose();
                m_Command = null;
            }
        }

        public void Dispose()
        {
            Close();
        }
    }
}
