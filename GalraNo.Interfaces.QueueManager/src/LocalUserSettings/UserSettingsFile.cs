/*
 * Reads and writes the user settings XML file at GalraNo\RosettaHoldingTank\UserSettings.xml under
 * the current user's application data folder. Reading returns null on any failure. Saving creates
 * each missing folder level and then overwrites the file. Both methods log errors instead of
 * throwing them to the caller.
 */
using System;
using System.IO;
using System.Xml;

using GalraNo.Core.Logging;

namespace GalraNo.Interfaces.QueueManager.LocalUserSettings
{
    public class UserSettingsFile
    {
        private const string ConfigFileName = "UserSettings.xml";

        /// <summary>
        /// Any failure, such as a missing file or malformed XML, is logged and returned as null,
        /// which callers must handle.
        /// </summary>
        public static XmlDocument ReadXml()
        {
            try
            {
                XmlDocument settingsDocument = new XmlDocument();

                // FileMode.Open throws when the file does not exist, and that exception lands in
                // the catch below.
                using (FileStream fileStream = new FileStream(GetConfigFilePath(), FileMode.Open))
                {
                    settingsDocument.Load(fileStream);
                }

                return settingsDocument;
            }
            catch (Exception exception)
            {
                Logger.Error("UserSettingsFile.Load threw exception: " + exception);
                return null;
            }
        }

        /// <summary>
        /// Creates the three folder levels from the outermost inward, then writes the file. An
        /// error at any step is logged and swallowed, so callers cannot tell whether the save
        /// succeeded.
        /// </summary>
        public static void Save(XmlDocument xmlDocument)
        {
            try
            {
                CheckAndMakeDirectory(GetApplicationDataPath());
                CheckAndMakeDirectory(GetGalraNoApplicationDataPath());
                CheckAndMakeDirectory(GetRosettaHTApplicationDataPath());

                // FileMode.Create truncates an existing file, so the old settings are replaced
                // rather than merged.
                using (FileStream fileStream = new FileStream(GetConfigFilePath(), FileMode.Create))
                {
                    xmlDocument.Save(fileStream);
                }
            }
            catch (Exception exception)
            {
                Logger.Error("UserSettingsFile.Save threw exception: " + exception);
            }
        }

        /// <summary>
        /// Path parts are joined with a backslash, so the layout assumes Windows path separators.
        /// </summary>
        private static string GetConfigFilePath()
        {
            return String.Concat(GetRosettaHTApplicationDataPath(), "\\", ConfigFileName);
        }
 
        private static string GetRosettaHTApplicationDataPath()
        {
            return String.Concat(GetGalraNoApplicationDataPath(), "\\", "RosettaHoldingTank");
        }

        private static string GetGalraNoApplicationDataPath()
        {
            return String.Concat(GetApplicationDataPath(), "\\", "GalraNo");
        }

        private static string GetApplicationDataPath()
        {
            return Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
        }

        /// <summary>
        /// Logs the path it could not create and rethrows, so the catch in Save skips the write and
        /// logs the exception again.
        /// </summary>
        private static void CheckAndMakeDirectory(string directoryPath)
        {
            try
            {
                if (!Directory.Exists(directoryPath))
                {
                    Directory.CreateDirectory(directoryPath);    
                }
            }
            catch (Exception exception)
            {
                Logger.Error("Unable to Make Directory: " + directoryPath);
                throw exception;
            }
        }
    }
}
