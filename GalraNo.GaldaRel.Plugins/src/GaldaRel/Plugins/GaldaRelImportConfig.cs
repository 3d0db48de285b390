/*
 * Configures an incoming queue processor with three extra settings on top of its base
 * configuration: a mapping file path, a binary install location and a directory for messages
 * awaiting processing. The settings are read back one name and value pair at a time through
 * SetValue, which hands any name it does not know to the base class. SetDefaultValues fills in the
 * polling interval, the server address and two of the paths when nothing else supplies them. Save
 * writes the base configuration first and then the three settings under the same constant keys
 * that SetValue accepts, so saved values load back into the same fields.
 */
using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.IO;
using System.Linq;
using System.Xml.Serialization;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Generics;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Core.Settings;
using GalraNo.GaldaRel.Data;
using GalraNo.iFX;
using GalraNo.GaldaRel.Interfaces;
using GalraNo.GaldaRel.Messaging;
using GalraNo.GaldaRel.Messages;
#pragma warning disable 1591
namespace GalraNo.GaldaRel.Plugins
{
    /// <summary>
    /// This queue will handle all imports from external data sources
    /// </summary>
    [GlobalizedCategory("CategoryGaldaRel", typeof(GaldaRelImportConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedDescription("DescriptionGaldaRelImport", typeof(GaldaRelImportConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedName("NameGaldaRelImport", typeof(GaldaRelImportConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [LegacyGlobalizedName("LegacyNameGaldaRelImport", typeof(GaldaRelImportConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [QueueProcessorMinDBVersion(typeof(GaldaRelImportConfig), "5.8.2.80", framework.nextmdframework, 2271, 12164, "PHP_Param_PRODREL_2271", "MFSI_PRODREL_12164")]
    [Serializable]
    public class GaldaRelImportConfig : QueueProcessorConfigClient
    {
        /// <summary>
        /// These keys are written by Save and matched by SetValue after upper-casing, so they must
        /// stay upper case to round-trip.
        /// </summary>
        private const string SettingsRosettaMapFile = "ROSETTA MAP FILE";
        private const string SettingsRosettaLocation = "ROSETTA INSTALL LOCATION";
        private const string SettingsAwaitingProcessing = "AWAITING PROCESSING DIRECTORY";
        private string m_RosettaMapFile = string.Empty;
        private string m_RosettaBinaryFiles = string.Empty;
        private string m_AwaitingProcessing = string.Empty;
        public GaldaRelImportConfig()
        {
            // Both constructors set the queue type, so every instance is treated as incoming
            // however it is built.
            m_QueueType = MessagesQueues.Incoming;
        }
        public GaldaRelImportConfig(OdbcDataSource dsn, string instanceName)
            : base(dsn, Properties.Resources.NameGaldaRelImport, instanceName)
        {
            m_QueueType = MessagesQueues.Incoming;
            // This runs after the base constructor has set ServerAddress. Three fixed addresses,
            // compared after trimming, are replaced with host names, and any other value is left
            // unchanged.
            if (ServerAddress.Trim().Equals("203.0.113.50"))
            {
                ServerAddress = "if.interface.example";
            }
            if (ServerAddress.Trim().Equals("203.0.113.52"))
            {
                ServerAddress = "if-lanteto-prod.interface.example";
            }
            if (ServerAddress.Trim().Equals("203.0.113.51"))
            {
                ServerAddress = "if-lanteto-test.interface.example";
            }
        }

        protected override void SetDefaultValues()
        {
            try
            {
                base.SetDefaultValues();
                // Together with PollingPeriod this gives a one-second polling cycle.
                Interval = PollingInterval.Seconds;
                PollingPeriod = 1;
                AssemblySettings ns = new AssemblySettings();
                // An empty or missing assembly setting falls back to the built-in host name below.
                ServerAddress = ns["URLGaldaRelDefault"];
                if (string.IsNullOrEmpty(ServerAddress))
                {
                    ServerAddress = "if.interface.example";
                }
                // The two paths are only filled in when still empty, so values that are already
                // set are kept. The install location gets no default.
                if (string.IsNullOrEmpty(m_RosettaMapFile))
                {
                    // The path is built by plain concatenation, with no separator added between
                    // the folder and the file name.
                    m_RosettaMapFile = UtilityFunctions.GetExecutableFolder() + @"IMH_MAPPING.XML";
                }
                if (string.IsNullOrEmpty(m_AwaitingProcessing))
                {
                    m_AwaitingProcessing = UtilityFunctions.GetExecutableFolder() + @"Processing";
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, LogTargetName);
            }
        }

        protected override bool SetValue(string FldName, string val)
        {
            var result = true;
            try
            {
                // The name is trimmed and upper-cased, so " rosettaMapFile " becomes
                // "ROSETTAMAPFILE" and matches the second label below. Each setting accepts both
                // its spaced key and a spaceless form.
                switch (FldName.Trim().ToUpper())
                {
                    case SettingsRosettaMapFile:
                    case "ROSETTAMAPFILE":
                        // Loaded values are trimmed here, while the property setters store values
                        // exactly as given.
                        m_RosettaMapFile = val.Trim();
                        break;
                    case SettingsRosettaLocation:
                    case "ROSETTALOCATIONS":
                        m_RosettaBinaryFiles = val.Trim();
                        break;
                    case SettingsAwaitingProcessing:
                    case "AWAITINGPROCESSINGDIRECTORY":
                        m_AwaitingProcessing = val.Trim();
                        break;
                    default:
                        // Only names not handled above reach the base class, and its result
                        // becomes this method's return value.
                        result = base.SetValue(FldName, val);
                        break;
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, LogTargetName);
                // The full chain of exception messages is also written to the console, as well as
                // being passed to the handler with ShowGUI off.
                Console.WriteLine(@"{0}", UtilityFunctions.RecursiveExceptionMessage(ex));
            }
            return result;
        }

        [Description("Rosetta Template Mapping File, used for the IMH and payment interfacrs")]
        [Browsable(true)]
        [Category("Rosetta Interfaces")]
        [Editor(typeof(UIFilenameEditor), typeof(UITypeEditor))]
        public virtual string RosettaMapFile
        {
            get { return m_RosettaMapFile; }
            set { m_RosettaMapFile = value; }
        }
        [Description("Directory where messages awaiting processing can be written to")]
        [Browsable(true)]
        [Category("Folders")]
        [Editor(typeof(UIFolderNameEditor), typeof(UITypeEditor))]
        public string AwaitingProcessingDirectory
        {
            get { return m_AwaitingProcessing; }
            set { m_AwaitingProcessing = value; }
        }

        [Description("Location where the rosetta binary components are installed")]
        [Browsable(true)]
        [Category("Folders")]
        [Editor(typeof(UIFolderNameEditor), typeof(UITypeEditor))]
        public string RosettaLocations
        {
            get { return m_RosettaBinaryFiles; }
            set { m_RosettaBinaryFiles = value; }
        }

        public override bool Save(ref ClientDatabaseConnection cdb)
        {
            bool rtn = true;
            try
            {
                // The base settings are saved first, and a false result skips the settings below.
                // The transaction is still opened and then aborted, so nothing further is written.
                rtn = base.Save(ref cdb);
                using (var transaction = new TransactionalBlock(cdb))
                {
                    if (rtn)
                    {
                        // Each setting is saved under the same constant key that SetValue
                        // recognises, and a false result stops the later saves.
                        rtn = SaveSetting(ref cdb, SettingsRosettaMapFile, m_RosettaMapFile.ToString());
                    }
                    if (rtn)
                    {
                        rtn = SaveSetting(ref cdb, SettingsAwaitingProcessing, m_AwaitingProcessing.ToString());
                    }
                    if (rtn)
                    {
                        rtn = SaveSetting(ref cdb, SettingsRosettaLocation, m_RosettaBinaryFiles.ToString());
                    }
                    // Complete is only reached when the base save and all settings succeeded. Any
                    // false result aborts the transaction as a whole.
                    if (rtn)
                    {
                        transaction.Complete();
                    }
                    else
                    {
                        transaction.Abort();
                    }
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
                // Any exception raised by the base save, a setting save or the transaction makes
                // Save report failure.
                rtn = false;
            }
            return rtn;
        }
    }
}
#pragma warning restore 1591
