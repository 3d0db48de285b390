/*
 * Hands out one fixed ODBC data source entry, given at construction, as the connection information
 * for any environment name, and returns an empty string for every key of the name indexer.
 */
using GalraNo.GaldaRel.Contracts;

namespace GalraNo.GaldaRel.FootHold.Managers
{
    #region ConfigProvider

    internal class ConfigProvider : IConfigurationProvider
    {
        private OdbcDataSourceEntry m_Entry;

        public ConfigProvider(OdbcDataSourceEntry entry)
        {
            m_Entry = entry;
        }

        public string this[string name]
        {
            get
            {
                return string.Empty;
            }
        }

        public OdbcDataSourceEntry ConnectionInformation(string environment)
        {
            return m_Entry;
        }
    }

    #endregion ConfigProvider
}
