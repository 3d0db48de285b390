/*
 * Builds the path to the HIEGatewaySetup.exe installer and the single space-separated argument
 * string passed to it. Every argument has the form key=value. The shorter overload emits
 * environment, installmode and configBackUp, and the longer one appends server, databasename,
 * username and password after those. Only the backup path goes through
 * ReplaceInvalidCharactersInPath, so it alone has its spaces replaced.
 */
using System.IO;

namespace GalraNo.Interfaces.Installation.Helpers
{
    public class HIECommandLineHelper
    {
        private static string HIEInstallerName = "HIEGatewaySetup.exe";

        private static string EnvironmentCommandLineFlag = "environment";
        private static string ModeCommandLineFlag = "installmode";
        private static string ConfigBackUpPathFlag = "configBackUp";
        private static string DatabaseServerFlag = "server";
        private static string DatabaseNameFlag = "databasename";
        private static string DatabaseUserName = "username";
        private static string DatabasePassword = "password";

        private static string InstallModeKey = "install";
        private static string UpdateModeKey = "update";
        private static string UninstallModeKey = "uninstall";

        public static string CreateHIEInstallerPath(string currentDirectory)
        {
            return Path.Combine(currentDirectory, HIEInstallerName);
        }

        /// <summary>
        /// Example: environment "Prod", mode Update and an empty backup path give "environment=Prod
        /// installmode=update configBackUp=None".
        /// </summary>
        public static string CreateCommandLineArguments(string environment, HIEInstallMode mode, string configBackUpPath)
        {
            string commandLineArguments = EnvironmentCommandLineFlag + "=" + environment;

            commandLineArguments += " " + CreateInstallModeCommandLineArgument(mode);

            commandLineArguments += " " + CreateConfigBackUpPathCommandLineArgument(configBackUpPath);

            return commandLineArguments;
        }

        /// <summary>
        /// Database values are joined as given, with no space replacement, so a space inside one of
        /// them stays a space in the output.
        /// </summary>
        public static string CreateCommandLineArguments(string environment, HIEInstallMode mode,
                                                        string configBackUpPath, string databaseServer,
                                                        string databaseName, string userName, string password)
        {
            string commandLineArguments = CreateCommandLineArguments(environment, mode, configBackUpPath);

            commandLineArguments += " " + CreateArgument(DatabaseServerFlag, databaseServer);

            commandLineArguments += " " + CreateArgument(DatabaseNameFlag, databaseName);

            commandLineArguments += " " + CreateArgument(DatabaseUserName, userName);

            commandLineArguments += " " + CreateArgument(DatabasePassword, password);

            return commandLineArguments;
        }

        private static string CreateInstallModeCommandLineArgument(HIEInstallMode mode)
        {
            switch (mode)
            {
                case HIEInstallMode.Install:
                    return ModeCommandLineFlag + "=" + InstallModeKey;
                case HIEInstallMode.Update:
                    return ModeCommandLineFlag + "=" + UpdateModeKey;
                // Every mode other than Install and Update, including undefined values, maps to
                // installmode=uninstall; CreateArgument yields the same key=value form as the two
                // returns above.
                default:
                    return CreateArgument(ModeCommandLineFlag, UninstallModeKey);
            }
        }

        private static string CreateConfigBackUpPathCommandLineArgument(string configBackUpPath)
        {
            // Only the empty string becomes "None"; null does not match this test and reaches
            // Replace, which throws NullReferenceException.
            if (configBackUpPath == string.Empty)
            {
                configBackUpPath = "None";
            }
            return CreateArgument(ConfigBackUpPathFlag, ReplaceInvalidCharactersInPath(configBackUpPath));
        }

        private static string CreateArgument(string key, string value)
        {
            return key + "=" + value;
        }

        /// <summary>
        /// Replaces each space with an asterisk so the path stays one space-delimited token; for
        /// example, C:\Program Files\X becomes C:\Program*Files\X.
        /// </summary>
        public static string ReplaceInvalidCharactersInPath(string path)
        {
            return path.Replace(" ", "*");
        }
    }
}
