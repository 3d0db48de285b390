/*
 * Copies parsed command-line options onto the install configuration. Only the support-mode flag is
 * carried over, and it overwrites any earlier value.
 */
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.CommandLine;

namespace GalraNo.Interfaces.Installation.Helpers
{
    public class RosettaInstallConfigHelper
    {
        public static void UpdateConfigFromCommandLineArgs(RosettaInstallConfiguration config, CommandLineResult args)
        {
            config.IsInSupportMode = args.SupportMode;
        }
    }
}
