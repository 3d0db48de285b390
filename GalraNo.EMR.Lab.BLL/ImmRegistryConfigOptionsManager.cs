using GalraNo.Data;
using GalraNo.EMR.Lab.Common;
using GalraNo.EMR.Lab.Common.BusinessEntity;

namespace GalraNo.EMR.Lab.BLL
{
    /// <summary>Reads and writes the immunization registry configuration (table imm_registry_config_options).</summary>
    public class ImmRegistryConfigOptionsManager
    {
        private readonly int m_userId;
        private readonly Application m_application;

        public ImmRegistryConfigOptionsManager(int userId, Application application)
        {
            m_userId = userId;
            m_application = application;
        }

        /// <summary>The stored configuration, or null when none is stored.</summary>
        public ImmRegistryConfigOptions GetImmRegistryConfigOptions()
        {
            using (DatabaseClient client = LabDatabase.Open())
            using (SmartDataTable table = new SmartDataTable(
                "SELECT options_id, registry_configurations FROM imm_registry_config_options ORDER BY options_id", client))
            {
                if (table.Count == 0)
                    return null;
                ImmRegistryConfigOptions options = new ImmRegistryConfigOptions();
                options.OptionsId = table[0]["options_id"].GetInt32();
                options.RegistryConfigurations = table[0]["registry_configurations"].GetString();
                options.IsNew = false;
                return options;
            }
        }

        public void AddImmRegistryConfigOptions(ImmRegistryConfigOptions options)
        {
            using (DatabaseClient client = LabDatabase.Open())
            {
                client.ExecuteNonQuery(
                    "INSERT INTO imm_registry_config_options (registry_configurations, created_by, modified_by) " +
                    "VALUES (@config, @user, @user2)",
                    new SmartParam("@config", options.RegistryConfigurations),
                    new SmartParam("@user", m_userId),
                    new SmartParam("@user2", m_userId));
                options.OptionsId = client.ExecuteSmartValue("SELECT MAX(options_id) FROM imm_registry_config_options").GetInt32();
            }
            options.IsNew = false;
        }

        public void UpdateImmRegistryConfigOptions(ImmRegistryConfigOptions options)
        {
            using (DatabaseClient client = LabDatabase.Open())
            {
                client.ExecuteNonQuery(
                    "UPDATE imm_registry_config_options SET registry_configurations = @config, modified_by = @user, " +
                    "modify_timestamp = {fn Now()} WHERE options_id = @id",
                    new SmartParam("@config", options.RegistryConfigurations),
                    new SmartParam("@user", m_userId),
                    new SmartParam("@id", options.OptionsId));
            }
        }
    }
}
