/*
 * Holds the config file names used by installation code, and joins an install directory with the
 * manager's config file name.
 */
using System.IO;
using GalraNo.Interfaces.Common;

namespace GalraNo.Interfaces.Installation.Helpers
{
    public class ConfigFileHelper
    {
        public static readonly string RosettaManagerConfigFilename = "RosettaMgr.Exe.Config";

        /// <summary>
        /// Groups the manager config name with the two share gateway config names, the manager's
        /// name first.
        /// </summary>
        public static readonly string[] ConfigFileNames = { RosettaManagerConfigFilename,
            ShareConstants.SHARE_HIE_GATEWAY_HOST_CONFIG_FILENAME,
            ShareConstants.SHARE_HIE_GATEWAY_RHIO_CONFIG_FILENAME };

        public static string CreateFullConfigPath(string partialPath)
        {
            return Path.Combine(partialPath, RosettaManagerConfigFilename);
        }
     }
}
