using System;
using System.Xml.Linq;

namespace GalraNo.Interfaces.RosettaMgr
{
    /// <summary>What the management console reads from the configuration file at its start.</summary>
    public partial class ConfigManager
    {
        /// <summary>The install profile (rosettaSection/general/@profile), or empty when the file or it is missing.</summary>
        public static string LoadProfileName()
        {
            ConfigManager manager = new ConfigManager();
            if (!manager.LoadConfig()) return string.Empty;
            XElement general = manager.Document.Root.Element("rosettaSection").Element("general");
            return general == null ? string.Empty : ((string)general.Attribute("profile") ?? string.Empty);
        }

        /// <summary>The interface database of the configuration, or null when there is none (or no file).</summary>
        public static DatabaseInfo LoadDatabaseInfo()
        {
            ConfigManager manager = new ConfigManager();
            if (!manager.LoadConfig() || manager.Database == null || string.IsNullOrEmpty(manager.Database.DSN)) return null;
            return manager.Database;
        }
    }
}
