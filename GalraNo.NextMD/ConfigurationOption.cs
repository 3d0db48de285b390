using System;
using System.Collections.Generic;
using System.Data;
using GalraNo.Data;
using GalraNo.GaldaRel;
using GalraNo.NextMD.Data;

namespace GalraNo.NextMD
{
    /// <summary>
    /// One stored option of an application instance (table configuration_options: app_name,
    /// instance_name, key_name, option_value); Name is the option's key.
    /// </summary>
    [Serializable]
    public class ConfigurationOption : NGWebObject
    {
        public ConfigurationOption()
        {
            AppName = string.Empty;
            InstanceName = string.Empty;
            Name = string.Empty;
            Value = string.Empty;
        }

        public ConfigurationOption(string appName, string instanceName, string keyName, string value)
        {
            AppName = appName;
            InstanceName = instanceName;
            Name = keyName;
            Value = value;
        }

        public ConfigurationOption(IDataReader reader)
            : base(reader)
        { }

        public string AppName { get; set; }

        public string InstanceName { get; set; }

        public string Value { get; set; }

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            switch (reader.GetName(index).Trim().ToUpper())
            {
                case "APP_NAME":
                    AppName = Convert.ToString(ExtractField(reader, index));
                    return true;
                case "INSTANCE_NAME":
                    InstanceName = Convert.ToString(ExtractField(reader, index));
                    return true;
                case "KEY_NAME":
                    Name = Convert.ToString(ExtractField(reader, index));
                    return true;
                case "OPTION_VALUE":
                    Value = Convert.ToString(ExtractField(reader, index));
                    return true;
                default:
                    return base.SetValue(index, ref reader);
            }
        }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM configuration_options WHERE app_name = @app_name AND instance_name = @instance_name AND key_name = @key_name";
        }

        protected override SmartParam[] SQLExistsValues(ClientDatabaseConnection cdb)
        {
            return new SmartParam[]
            {
                new SmartParam("@app_name", AppName),
                new SmartParam("@instance_name", InstanceName),
                new SmartParam("@key_name", Name)
            };
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO configuration_options (app_name, instance_name, key_name, option_value) VALUES (@app_name, @instance_name, @key_name, @option_value)";
        }

        protected override SmartParam[] SQLInsertValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            return new SmartParam[]
            {
                new SmartParam("@app_name", AppName),
                new SmartParam("@instance_name", InstanceName),
                new SmartParam("@key_name", Name),
                new SmartParam("@option_value", Value)
            };
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE configuration_options SET option_value = @option_value WHERE app_name = @app_name AND instance_name = @instance_name AND key_name = @key_name";
        }

        protected override SmartParam[] SQLUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            return new SmartParam[]
            {
                new SmartParam("@option_value", Value),
                new SmartParam("@app_name", AppName),
                new SmartParam("@instance_name", InstanceName),
                new SmartParam("@key_name", Name)
            };
        }

        public override string ToString()
        {
            return string.Format("{0}/{1}: {2} = {3}", AppName, InstanceName, Name, Value);
        }
    }

    /// <summary>The stored options of an application instance, or its one option of a key.</summary>
    [Serializable]
    public class ConfigurationOptionCollection : NGWebArrayList<ConfigurationOption>, IDisposable
    {
        public ConfigurationOptionCollection()
        { }

        public void Dispose()
        {
            Clear();
        }

        /// <summary>Every stored option.</summary>
        public ConfigurationOptionCollection(ClientDatabaseConnection cdb)
        {
            using (DBCommand cmd = cdb.CreateDBCommand(
                "SELECT app_name, instance_name, key_name, option_value FROM configuration_options ORDER BY app_name, instance_name, key_name"))
            {
                LoadFromDatabase(cdb, cmd);
            }
        }

        public ConfigurationOptionCollection(ClientDatabaseConnection cdb, string appName, string instanceName)
        {
            using (DBCommand cmd = cdb.CreateDBCommand(
                "SELECT app_name, instance_name, key_name, option_value FROM configuration_options WHERE app_name = @app_name AND instance_name = @instance_name ORDER BY key_name",
                new SmartParam("@app_name", appName), new SmartParam("@instance_name", instanceName)))
            {
                LoadFromDatabase(cdb, cmd);
            }
        }

        public ConfigurationOptionCollection(ClientDatabaseConnection cdb, string appName, string instanceName, string keyName)
        {
            using (DBCommand cmd = cdb.CreateDBCommand(
                "SELECT app_name, instance_name, key_name, option_value FROM configuration_options WHERE app_name = @app_name AND instance_name = @instance_name AND key_name = @key_name",
                new SmartParam("@app_name", appName), new SmartParam("@instance_name", instanceName), new SmartParam("@key_name", keyName)))
            {
                LoadFromDatabase(cdb, cmd);
            }
        }

        /// <summary>Moves an instance's options from an application's old name to its new one.</summary>
        public static void UpdateLegacyNames(ClientDatabaseConnection cdb, string legacyAppName, string appName, string instanceName)
        {
            cdb.ExecuteNonQuery("UPDATE configuration_options SET app_name = @app_name WHERE app_name = @legacy_app_name AND instance_name = @instance_name",
                new SmartParam("@app_name", appName), new SmartParam("@legacy_app_name", legacyAppName), new SmartParam("@instance_name", instanceName));
        }

        /// <summary>Deletes all options of an application instance.</summary>
        public static void Delete(ClientDatabaseConnection cdb, string appName, string instanceName)
        {
            cdb.ExecuteNonQuery("DELETE FROM configuration_options WHERE app_name = @app_name AND instance_name = @instance_name",
                new SmartParam("@app_name", appName), new SmartParam("@instance_name", instanceName));
        }
    }

    /// <summary>
    /// The options of an application instance whose key begins with a prefix (table
    /// configuration_options), by key; an empty prefix takes them all.
    /// </summary>
    [Serializable]
    public class ConfigurationOptionDictionary : Dictionary<string, ConfigurationOption>
    {
        public ConfigurationOptionDictionary()
        { }

        public ConfigurationOptionDictionary(ClientDatabaseConnection cdb, string appName, string instanceName, string keyPrefix)
        {
            foreach (ConfigurationOption option in new NGWebArrayList<ConfigurationOption>(cdb,
                "SELECT app_name, instance_name, key_name, option_value FROM configuration_options WHERE app_name = @app_name AND instance_name = @instance_name AND key_name LIKE @key_prefix ORDER BY key_name",
                new SmartParam("@app_name", appName ?? string.Empty),
                new SmartParam("@instance_name", instanceName ?? string.Empty),
                new SmartParam("@key_prefix", (keyPrefix ?? string.Empty) + "%")))
            {
                this[option.Name] = option;
            }
        }

        /// <summary>Saves every option for the user; false where one failed.</summary>
        public bool Save(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            bool ok = true;
            foreach (ConfigurationOption option in Values)
                ok &= option.Save(cdb, currentUser);
            return ok;
        }
    }
}
