/*
 * Holds the settings of the PHR request queue processor on top of the polling and queue settings
 * of QueueProcessorConfigClient: the Rosetta template map file, the Rosetta install folder and the
 * folder for messages awaiting processing. SetValue loads each stored field by name into the
 * private fields, and the browsable properties expose them for editing in a property grid. Save
 * writes them back under the same key constants after the base settings. SetDefaultValues sets a
 * 30-second poll with up to 50 records per cycle and fills empty paths from the executable folder.
 * Both constructors set the queue type to IMPORT.
 */
using System;
using System.ComponentModel;
using System.Security.Cryptography;

using GalraNo.Core;
using GalraNo.Core.Logging;
using GalraNo.Core.Security;
using GalraNo.Core.Generics;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Notifications;

using GalraNo.Data;
using GalraNo.Data.Security;

using GalraNo.GaldaRel;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Models;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Assemblies;
using GalraNo.GaldaRel.Managers;
using GalraNo.GaldaRel.Interfaces;

using GalraNo.GaldaRel.HttpDownload;
using GalraNo.GaldaRel.HttpDownload.LoginScreenUtil;

namespace GalraNo.GaldaRel.Plugins
{
    [Serializable]
    [GlobalizedDescriptionAttribute("DescriptionPHRRequest", typeof(GalraNo.GaldaRel.Plugins.GaldaRelPhrRequestConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedName("NamePHRRequest", typeof(GalraNo.GaldaRel.Plugins.GaldaRelPhrRequestConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedCategory("CategoryGaldaRel", typeof(GalraNo.GaldaRel.Plugins.GaldaRelPhrRequestConfig), "GalraNo.GaldaRel.Properties.Resources")]

    public class GaldaRelPhrRequestConfig : QueueProcessorConfigClient
    {
        /// <summary>
        /// SetValue matches these keys against the trimmed, upper-cased field name, and Save writes
        /// under the same names, so changing one changes which stored row is read back.
        /// </summary>
        private const string SettingsRosettaMapFile = "ROSETTA MAP FILE";
        private const string SettingsRosettaLocation = "ROSETTA INSTALL LOCATION";
        private const string SettingsAwaitingProcessing = "AWAITING PROCESSING DIRECTORY";

        /// <summary>
        /// Fields start as empty strings, so SetDefaultValues can tell an unset path and Save can
        /// call ToString on them.
        /// </summary>
        private string m_RosettaMapFile = string.Empty;        
        private string m_RosettaBinaryFiles = string.Empty;
        private string m_AwaitingProcessing = string.Empty;

        public GaldaRelPhrRequestConfig() : base()
        {
            this.m_QueueType = MessagesQueues.IMPORT;
        }

        public GaldaRelPhrRequestConfig(OdbcDataSource dsn, string instanceName)
            : base(dsn, GalraNo.GaldaRel.Properties.Resources.NamePHRRequest, instanceName)
        {
            // Unlike the parameterless constructor, this one also enables the processor.
            this.Enabled = true;
            this.m_QueueType = GalraNo.GaldaRel.Contracts.MessagesQueues.IMPORT;

            GalraNo.Core.Logging.Logger.Trace("GaldaRelPhrRequestConfig: Object created");
        }
              
        protected override void SetDefaultValues()
        {
            base.SetDefaultValues();

            
            this.Interval = GalraNo.GaldaRel.Contracts.PollingInterval.SECONDS;

            this.PollingPeriod = 30;
            // MaxRecordsPerCycle is passed to the processor's message query, so with these
            // defaults at most 50 queued requests are read every 30 seconds.
            this.MaxRecordsPerCycle = 50;
            this.Enabled = true;
                
            Logger.Trace("GaldaRelPhrRequestConfig: SetDefaultValues() succeeded");
                        
            // Paths are filled only while still empty, so a value already set is kept. The file or
            // folder name is appended straight to the executable folder path, with no separator
            // added here.
            if (string.IsNullOrEmpty(m_RosettaMapFile))
            {
                m_RosettaMapFile = UtilityFunctions.GetExecutableFolder() + "IMH_MAPPING.XML";
            }

            if (string.IsNullOrEmpty(m_AwaitingProcessing))
            {
                m_AwaitingProcessing = UtilityFunctions.GetExecutableFolder() + "Processing";
            }            
        }

        protected override bool SetValue(string FldName, string val)
        {
            bool success = true;

            try
            {
                // Matching ignores case and surrounding spaces. For example, " rosetta map file "
                // becomes "ROSETTA MAP FILE", and the spaceless forms such as "ROSETTAMAPFILE" are
                // accepted too. Values are stored trimmed.
                switch (FldName.Trim().ToUpper())
                {
                    case SettingsRosettaMapFile:
                    case "ROSETTAMAPFILE":
                        m_RosettaMapFile = val.Trim();
                        break;

                    // The install location is read here and written by Save under the same key.
                    case SettingsRosettaLocation:
                    case "ROSETTALOCATIONS":
                        m_RosettaBinaryFiles = val.Trim();
                        break;

                    case SettingsAwaitingProcessing:
                    case "AWAITINGPROCESSINGDIRECTORY":
                        m_AwaitingProcessing = val.Trim();
                        break;

                    default:
                        // Any other name goes to the base class, and its result becomes this
                        // method's result.
                        success = base.SetValue(FldName, val);
                        break;
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, base.LogTargetName);
                Console.WriteLine(UtilityFunctions.RecursiveExceptionMessage(ex));
            }

            return success;
        }

        /// <summary>
        /// The Editor attribute attaches UIFilenameEditor to this value, and the two folder
        /// properties below use UIFolderNameEditor, for editing in a property grid.
        /// </summary>
        [Category("Rosetta Interfaces")]
        [Browsable(true)]
        [Description("Rosetta Template Mapping File, used for the IMH and payment interfacrs")]
        [Editor(typeof(GalraNo.Core.Generics.UIFilenameEditor), typeof(System.Drawing.Design.UITypeEditor))]  
        public virtual string RosettaMapFile
        {
            get { return this.m_RosettaMapFile; }
            set { this.m_RosettaMapFile = value; }
        }


        [Category("Folders")]
        [Browsable(true)]
        [Description("Directory where messages awaiting processing can be written to")]        
        [Editor(typeof(GalraNo.Core.Generics.UIFolderNameEditor), typeof(System.Drawing.Design.UITypeEditor))]

        public string AwaitingProcessingDirectory
        {
            get { return m_AwaitingProcessing; }
            set { m_AwaitingProcessing = value; }
        }

        
        [Category("Folders")]
        [Browsable(true)]
        [Description("Location where the rosetta binary components are installed")]
        [Editor(typeof(GalraNo.Core.Generics.UIFolderNameEditor), typeof(System.Drawing.Design.UITypeEditor))]

        public string RosettaLocations
        {
            get { return m_RosettaBinaryFiles; }
            set { m_RosettaBinaryFiles = value; }
        }
                        
        /// <summary>
        /// The base settings are saved first, outside the transaction below; only the map file,
        /// install location and processing folder are committed or rolled back together.
        /// </summary>
        public override bool Save(ref ClientDatabaseConnection cdb)
        {
            bool success = true;

            try
            {
                success = base.Save(ref cdb);

                using (TransactionalBlock transaction = new TransactionalBlock(cdb))
                {
                    // Each setting is saved only if everything before it succeeded, so the first
                    // failure skips the rest and leads to the abort below.
                    if (success) success = this.SaveSetting(ref cdb, SettingsRosettaMapFile, m_RosettaMapFile.ToString());
                    if (success) success = this.SaveSetting(ref cdb, SettingsRosettaLocation, m_RosettaBinaryFiles.ToString());
                    if (success) success = this.SaveSetting(ref cdb, SettingsAwaitingProcessing, m_AwaitingProcessing.ToString());

                    // The transaction is aborted when any setting fails to save, so the
                    // values are never stored one without the others.
                    if (success)
                        transaction.Complete();
                    else transaction.Abort();                    
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
                // An exception returns false, so callers can tell that saving failed.
                success = false;
            }

            return success;
        }
    }
}
