/*
 * Loads and saves a database connection string through the connectionStrings section of the opened
 * config file, not through a custom section. It decrypts on load and encrypts on save through
 * ConnectionStringEncryptor. The connection string name doubles as DefaultSectionName, so the
 * parameterless LoadConfiguration reads that entry. Entity Framework strings have only their inner
 * provider connection string encrypted or decrypted.
 */
using System;
using System.Configuration;
using System.Data.EntityClient;
using GalraNo.Hie.Configuration.ConfigSections;
using GalraNo.Hie.Core;

namespace GalraNo.Hie.Configuration.ConfigProviders
{
    /// <summary>
    /// ConfigSectionProvider for the <see cref="DbConfigSection">DbConfigSection</see>
    /// 
    /// This loads the Connection String from the Web.Config and stores into the ConnectionString property of the DbConfigSection
    /// </summary>
    public class DbConfigProvider : BaseConfigSectionProvider<DbConfigSection>
    {
        /// <summary>
        ///  The name of ConnectionString setting from the Web.Config it defaults to DefaultConnection
        /// </summary>
        private string connectionStringName;

        public DbConfigProvider()
        {
            connectionStringName = "DefaultConnection";
        }

        public DbConfigProvider(string configPath, string connectionStringName) : base(configPath)
        {
            if (connectionStringName == null) throw new ArgumentNullException("connectionStringName");
            this.connectionStringName = connectionStringName;

        }

        public DbConfigProvider(string configPath) : this(configPath, "DefaultConnection")
        {
        }

        protected override string DefaultSectionName
        {
            get { return connectionStringName; }
        }

        public override DbConfigSection LoadConfiguration(string sectionName)
        {
            var configFile = OpenConfigFile();
            // Here sectionName names the connection string entry; the section read is always
            // connectionStrings.
            var sectionFile = configFile.GetSection("connectionStrings") as ConnectionStringsSection;
            if (sectionFile == null)
            {
                throw new ConfigurationErrorsException(string.Format("ConfigSection [{0}] is not defined in the web.config file", sectionName));
            }

            string  connectionString = DecryptConnectionString(sectionFile.ConnectionStrings[sectionName].ConnectionString);

            // A fresh DbConfigSection is built, so the base class's missing-element checks, custom
            // validation and post processing do not run.
            var config = new DbConfigSection() { ConnectionString = connectionString };

            return config;
        }

        public override void SaveConfiguration(DbConfigSection config)
        {
            var configFile = OpenConfigFile();
            var section = configFile.GetSection("connectionStrings") as ConnectionStringsSection;
            // Saving targets the entry named by DefaultSectionName, the name given at
            // construction, whatever section config came from.
            string connectionString = EncryptConnectionString(config.ConnectionString);

            //need to force save of root elements that havent changed if the DefaultSection is specified in a custom configv
            if (section != null)
            {
                // ForceSave together with ConfigurationSaveMode.Full makes the section be written
                // even if the config system sees no change.
                section.ConnectionStrings[DefaultSectionName].ConnectionString = connectionString;
                section.SectionInformation.ForceSave = true;
            }
            // If the file has no connectionStrings section, the save still happens with the stored
            // string unchanged. Unlike the base SaveConfiguration, no backup copy is made first.
            configFile.Save(ConfigurationSaveMode.Full);
        }

        protected virtual string EncryptConnectionString(string connectionString)
        {
            if (IsEntityFrameworkConnectionString(connectionString))
            {
                var entityConnectionStringBuilder = new EntityConnectionStringBuilder(connectionString);
                // The recursive call gets the inner provider string, which lacks the metadata=res:
                // prefix, so it takes the plain SQL branch. Only that inner part ends up
                // encrypted.
                entityConnectionStringBuilder.ProviderConnectionString = EncryptConnectionString(entityConnectionStringBuilder.ProviderConnectionString);
                return entityConnectionStringBuilder.ConnectionString;
            }

            return ConnectionStringEncryptor.EncryptSqlConnectionString(connectionString);
        }

        protected virtual string DecryptConnectionString(string connectionString)
        {
            if (IsEntityFrameworkConnectionString(connectionString))
            {
                var entityConnectionStringBuilder = new EntityConnectionStringBuilder(connectionString);
                entityConnectionStringBuilder.ProviderConnectionString = ConnectionStringEncryptor.DecryptSqlConnectionString(entityConnectionStringBuilder.ProviderConnectionString);
                return entityConnectionStringBuilder.ConnectionString;
            }
            return ConnectionStringEncryptor.DecryptSqlConnectionString(connectionString);
        }

        public bool IsEntityFrameworkConnectionString(string connectionString)
        {
            // This is a case-sensitive prefix check; a string starting with any other text is
            // treated as a plain SQL connection string.
            return connectionString.StartsWith("metadata=res:");
        }
    }
}
