/*
 * Writes a dated snapshot of configuration and system data to XML files, and sets the default
 * schedule for the queue processor that does it. The config class only overrides defaults, and the
 * processor builds that config from the same data source and instance name it receives. Each run
 * creates a folder under the executable's Archive directory and fills it from one database
 * connection. Each collection is serialized and written in turn, with one log line per step.
 */
using System;
using System.IO;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;
using GalraNo.Data;
using GalraNo.Data.ComponentSupport;
using GalraNo.GaldaRel;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Practice;

namespace GalraNo.GaldaRel.Plugins
{
    /// <summary>
    /// Configuration class for GaldaRel processor.
    /// </summary>
    [Serializable]
    [GlobalizedName("NameNextArchiveSettings", typeof(GaldaRelArchiveConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedCategory("CategoryGaldaRel", typeof(GaldaRelArchiveConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [QueueProcessorMinDBVersion]
    [LegacyGlobalizedName("LegacyNameNextArchiveSettings", typeof(GaldaRelArchiveConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedDescription("DescriptionGaldaRelArchiveSettings", typeof(GaldaRelArchiveConfig), "GalraNo.GaldaRel.Properties.Resources")]
    public class GaldaRelArchiveConfig : QueueProcessorConfigClient
    {
        
        /// <summary>
        /// Default Constructor
        /// </summary>
        public GaldaRelArchiveConfig() : base() { }

        /// <summary>
        /// Constructor with DSN and InstanceName
        /// </summary>
        /// <param name="dsn"></param>
        /// <param name="instanceName"></param>
        public GaldaRelArchiveConfig(OdbcDataSource dsn, string instanceName)
            : base(dsn, Properties.Resources.NameNextArchiveSettings, instanceName)
        {
          
        }
        /// <summary>
        /// Set default values of the connectivity parameters
        /// </summary>
        protected override void SetDefaultValues()
        {

            //Call the base connectivity parameter default value method.
            base.SetDefaultValues();
            // Replaces the schedule the base class sets, so this processor runs weekly unless
            // settings say otherwise.
            Interval = PollingInterval.Weekly;

            // Must come after the base call, or the base defaults would overwrite it.
            PollingPeriod = 3;
        }
    }

    /// <summary>
    /// Takes its settings from GaldaRelArchiveConfig, named by the QueueProcessorConfigClass
    /// attribute.
    /// </summary>
    [QueueProcessorMinDBVersion]
    [LegacyGlobalizedName("LegacyNameNextArchiveSettings", typeof(GaldaRelArchiveConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [QueueProcessorConfigClass(typeof(GaldaRelArchiveConfig))]
    [GlobalizedCategory("CategoryGaldaRel", typeof(GaldaRelArchiveConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedDescription("DescriptionGaldaRelArchiveSettings", typeof(GaldaRelArchiveConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedName("NameNextArchiveSettings", typeof(GaldaRelArchiveConfig), "GalraNo.GaldaRel.Properties.Resources")]
    public class GaldaRelArchive : QueueProcessorBase<GaldaRelArchiveConfig>
    {
        /// <summary>
        /// Overloaded Constructor that excepts config connection string, and instance name.
        /// </summary>
        /// <param name="dsn"></param>
        /// <param name="instanceName"></param>
        public GaldaRelArchive(
            Data.OdbcDataSource dsn,
            string instanceName)
            : base(dsn, new GaldaRelArchiveConfig(dsn, instanceName), Properties.Resources.NameNextArchiveSettings) { }

        /// <summary>
        /// Override method that archives out all the configuration settings.
        /// </summary>
        protected override string HandleMessageProcessing()
        {
            // Stays empty on success; the caller gets the exception message only when a step
            // fails.
            string returnStr = String.Empty;

            // The folder name is month, day and year with no zero padding, so month 3 and day 7
            // give a name starting with 3.7. and then the year. Two runs on the same day share one
            // folder.
            String folderName = String.Format(@"{0}{1}.{2}.{3}",
                UtilityFunctions.GetExecutableFolder(true) + "Archive" + Path.DirectorySeparatorChar.ToString(),
                DateTime.Now.Month,
                DateTime.Now.Day,
                DateTime.Now.Year);

            // Every failure, from connecting to writing files, falls to the single catch below, so
            // one failed export stops the exports after it.
            try
            {
                // One connection is opened for the whole run and disposed when the block ends,
                // even if a step throws.
                using (ClientDatabaseConnection cdb = GetDBConnection())
                {
                    // Both start lines go to m_LogWriter; errors go to m_LogName through the
                    // exception handler instead.
                    Logger.Info(m_LogWriter, "Starting Archival Process");
                    Logger.Info(m_LogWriter, "------------------------------------------------------------------");

                    //Make sure folder exists...
                    Directory.CreateDirectory(folderName);

                    //Export out Options
                    Logger.Info(m_LogWriter, "Exporting Configuration Settings");
                    // Each collection is loaded from the open connection and turned into an XML
                    // string before the write starts.
                    ConfigurationOptionCollection configurationOptions = new ConfigurationOptionCollection(cdb);
                    // File.WriteAllText replaces a file of the same name, so a second run on the
                    // same day overwrites the first run's output.
                    File.WriteAllText(Path.Combine(folderName, "configuration_options.xml"), SerializationUtility.ToXml(configurationOptions));
                    configurationOptions = null;

                    //Export out Xpert Patient records...
                    Logger.Info(m_LogWriter, "Exporting Patient Portal System Objects");
                    // The order of the three exports is fixed, and a failure here leaves only the
                    // files written before it.
                    Practice.GaldaRelSystemCollection xpertPatientsSystems = new Practice.GaldaRelSystemCollection(cdb);
                    File.WriteAllText(Path.Combine(folderName, "brilelix_systems.xml"), SerializationUtility.ToXml(xpertPatientsSystems));
                    xpertPatientsSystems = null;

                    Logger.Info(m_LogWriter, "Exporting Patient Portal Enterprise Objects");
                    Practice.GaldaRelEnterpriseCollection xpertPatientsEnterprises = new Practice.GaldaRelEnterpriseCollection(cdb);
                    File.WriteAllText(Path.Combine(folderName, "brilelix_enterprise.xml"), SerializationUtility.ToXml(xpertPatientsEnterprises));
                    xpertPatientsEnterprises = null;

                    Logger.Info(m_LogWriter, "Exporting Patient Portal Practice Objects");
                    Practice.GaldaRelPracticesCollection xpertPatientsPractices = new Practice.GaldaRelPracticesCollection(cdb);
                    File.WriteAllText(Path.Combine(folderName, "brilelix_practices.xml"), SerializationUtility.ToXml(xpertPatientsPractices));
                    xpertPatientsPractices = null;
                }
            }
            catch (Exception ex)
            {
                // Turning off the GUI first keeps the handler from showing a dialog in an
                // unattended service.
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, m_LogName);
                returnStr = ex.Message;
            }

            return returnStr;
        }
    }
}
