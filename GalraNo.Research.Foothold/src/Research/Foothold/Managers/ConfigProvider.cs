using System;
using GalraNo.NextMD.Contracts;

namespace GalraNo.Research.Foothold.Managers
{
    /// <summary>
    /// Wraps one ODBC data source entry. Every environment name maps to that entry, and no named
    /// setting has a value.
    /// </summary>
    class ConfigProvider : IConfigurationProvider
    {
        private OdbcDataSourceEntry m_Entry;

        public ConfigProvider(OdbcDataSourceEntry entry)
        {
            m_Entry = entry;

        } //ConfigProvider

        /// <summary>
        /// Returns the System.String value of the 'name' argument.
        /// </summary>
        /// <param name="name">System.String</param>
        /// <returns></returns>
        /// <remarks>
        /// This implementation always returns String.Empty.
        /// </remarks>
        public string this[string name]
        {
            get
            {
                return String.Empty;
            }
        }

        /// <summary>
        /// Provides the connection information based on the argument provided.
        /// </summary>
        /// <param name="environment"></param>
        /// <returns></returns>
        public OdbcDataSourceEntry ConnectionInformation(string environment)
        {
            // The environment argument is ignored. The entry passed to the constructor comes back
            // as is, even when it is null.
            return m_Entry;
        } //ConnectionInformation

    } //ConfigProvider

}
