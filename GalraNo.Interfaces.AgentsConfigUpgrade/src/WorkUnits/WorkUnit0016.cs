/*
 * Repoints DefaultStyleSheetURI options to a fixed new stylesheet location when the currently
 * configured stylesheet's content matches one of two known MD5 fingerprints. Each row with that
 * key and a non-blank value is hashed: values starting with "http" are downloaded, and any other
 * value is read as a file path. On a match, the option is rewritten. Update reports and read
 * errors accumulate in the shared activity field, which ExecuteWorkUnit returns as the
 * description. A stylesheet that cannot be read is logged and left unchanged rather than failing
 * the unit.
 */
using System;
using System.Linq;
using System.Xml.Linq;
using System.IO;
using System.Net;
using System.Security.Cryptography;
using GalraNo.Data;
using GalraNo.Core;
using GalraNo.Hie.Configuration;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Interfaces.RosettaMgr.PollingDevice;
using GalraNo.Interfaces.RosettaMgr.PollingOptions;
using GalraNo.Interfaces.RosettaMgr.OptionGroup;
using GalraNo.Interfaces.RosettaMgr.IDOptions;
using GalraNo.Interfaces.RosettaMgr.IDOptions.WinForms.Entry;
using GalraNo.Interfaces.RosettaMgr.Exporting.Gui;
using GalraNo.Data.IPC;

namespace GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits
{
    public class WorkUnit0016 : IWorkUnit
    {
        /// <summary>
        /// Both constants must match BitConverter.ToString output exactly: 16 uppercase hex byte
        /// pairs joined by dashes.
        /// </summary>
        const string galranoCCDStylesheetHash = "87-99-61-EC-25-4A-05-EB-6A-F3-90-31-BD-9D-5F-81";
        const string galranoCDAStylesheetHash = "31-F0-B1-71-88-61-6E-C9-75-9C-BB-4E-3F-C9-72-3E";
        const string newStylesheetLocation = "http://www.stylesheet-share.example/public/CDA_MU2.xsl";
        /// <summary>
        /// The methods share this field. It is not cleared when ExecuteWorkUnit starts, so calling
        /// the same instance again would repeat earlier text.
        /// </summary>
        string activity = string.Empty;

        public UpgradeActivity ExecuteWorkUnit(XDocument xDocument)
        {
            DateTime startedOn = DateTime.Now;

            try
            {
                ConfigManager configFile = new ConfigManager(ConfigFilePath.Instance.FilePath);
                configFile.Load();

                using (var dbClient = new DatabaseClient(new InstanceMgr("RosettaMgr"), configFile.Database.DSN, configFile.Database.UserID, configFile.Database.Password))
                {
                    // No value is returned here; everything worth reporting has already gone into
                    // the activity field.
                    UpdateStylesheetLocation(dbClient);
                }
            }
            catch (Exception ex)
            {
                return new UpgradeActivity
                {
                    DateStarted = startedOn,
                    DateEnded = DateTime.Now,
                    ActivityIndicator = ActivityIndicator.Failed,
                    UpgradeVersion = 5.8,
                    Description = string.Format("Exception Message \"{0}\"\r\nStack Trace \"{1}\"\r\nInner Exception Message \"{2}\"", ex.Message, ex.StackTrace, ex.InnerException != null ? ex.InnerException.Message : string.Empty),
                };
            }

            return new UpgradeActivity
            {
                DateStarted = startedOn,
                DateEnded = DateTime.Now,
                ActivityIndicator = ActivityIndicator.Success,
                UpgradeVersion = 5.8,
                Description = activity
            };
        }


        /// <summary>
        /// The table is disposed in finally, even if hashing or updating a row throws.
        /// </summary>
        private void UpdateStylesheetLocation(DatabaseClient dbClient)
        {
            var configurationTable = new SmartDataTable("SELECT instance_name, app_name, i.agent_type, key_name, option_value FROM configuration_options c LEFT JOIN intrf_interface_ids i ON c.instance_name = i.interface_name  WHERE key_name = @keyName ", dbClient, new SmartParam("@keyName", "DefaultStyleSheetURI"));
            try
            {

                for (int i = 0; i < configurationTable.Count; i++)
                {
                    ProcesstylesheetLocation(configurationTable[i], dbClient);
                }
            }
            finally
            {
                if (configurationTable != null) configurationTable.Dispose();
            }

        }

        private void ProcesstylesheetLocation(SmartRow row, DatabaseClient dbClient)
        {
            // Blank or whitespace-only values are skipped, so no empty path or URL is ever hashed.
            if (!string.IsNullOrWhiteSpace(row["option_value"].ToString()))
                UpdateStylesheetLocationSetting(row["option_value"].ToString(), dbClient, row["instance_name"].ToString());
              

        }

        private void UpdateStylesheetLocationSetting(string stylesheetLocation, DatabaseClient dbClient, string instanceName)
        {

            string currentStylesheetFileHash = string.Empty;

            // The prefix test is case-sensitive and also covers "https"; any other value,
            // including a relative path, goes to the file reader.
            if (stylesheetLocation.StartsWith("http"))
            {
                currentStylesheetFileHash = GetHashOfFileFromUrl(stylesheetLocation);
            }
            else
            {
                currentStylesheetFileHash = GetHashOfFile(stylesheetLocation);
            }

            // A failed read returns an empty string, which matches neither constant, so an
            // unreadable stylesheet is never replaced.
            if (currentStylesheetFileHash == galranoCCDStylesheetHash || currentStylesheetFileHash == galranoCDAStylesheetHash)
            {
                activity += AgentsOptionsUpgradeMgr.UpdateOptionValue(dbClient, newStylesheetLocation, instanceName, "DefaultStyleSheetURI");
            }

        }

        /// <summary>
        /// The stream is hashed as it is read. On failure, an error line is added to the activity
        /// log and an empty string is returned.
        /// </summary>
        private string GetHashOfFile(string fileLocation)
        {
            try
            {
                using (var md5 = MD5.Create())
                {
                    using (var stream = File.OpenRead(fileLocation))
                    {
                        return BitConverter.ToString(md5.ComputeHash(stream));
                    }
                }
            }
            catch (Exception e)
            {
                // The log entry ends without a line break, so consecutive entries run together in
                // the description.
                activity += string.Format("Unable to read the stylesheet from location '{0}' '{1}'", fileLocation, e.Message);
            }

            return string.Empty;

        }

        /// <summary>
        /// The whole file is downloaded into memory before it is hashed. A download error is logged
        /// and an empty string is returned, just as for files.
        /// </summary>
        private string GetHashOfFileFromUrl(string url)
        {
            try
            {
                WebClient downloadWebPageClient = new WebClient();
                var fileContent = downloadWebPageClient.DownloadData(url);
                using (var md5 = MD5.Create())
                {
                    return BitConverter.ToString(md5.ComputeHash(fileContent));
                }
            }
            catch (Exception e)
            {
                activity += string.Format("Could not read the stylesheet from location '{0}' '{1}'", url, e.Message);
            }

            return string.Empty;

        }
    }
}
