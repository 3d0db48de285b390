/*
 * Runs the retail import as a queue processor. Each constructor builds the configuration, which
 * loads its values from the database, keeps the data source for later downloads, and copies the
 * configured log archive directory into ProcessorUtility. Each processing call makes one download
 * pass through SS_Import_Message. It returns an empty string on success, or the combined exception
 * messages on failure.
 */
using GalraNo.MD.EMR.ExternalReferences;
using GalraNo.NextMD;
using GalraNo.NextMD.Attributes;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Messages;
using System;

namespace GalraNo.SureScripts.Plugins.Import
{
    /// <summary>
    /// The SureScripts import queue.
    /// </summary>
    [QueueProcessorConfigClass(typeof(SureScriptsERXImportConfig))]
    [GlobalizedCategory("CategoryRetail", typeof(SureScriptsERXImportConfig), "SureScriptsERX.Properties.Resources")]
    [GlobalizedName("NameRetailImport", typeof(SureScriptsERXImportConfig), "SureScriptsERX.Properties.Resources")]
    [GlobalizedDescription("DescriptionRetailImport", typeof(SureScriptsERXImportConfig), "SureScriptsERX.Properties.Resources")]
    [LegacyGlobalizedName("LegacyNameRetailImport", typeof(SureScriptsERXImportConfig), "SureScriptsERX.Properties.Resources")]
    public class SureScriptsERXImportQueue : QueueProcessorBase<SureScriptsERXImportConfig>
    {
        private ProcessorLog ImportLog = new ProcessorLog();
        private OdbcDataSource m_dsn;

        /// <summary>
        /// Constructor which accepts a datasource.
        /// </summary>
        /// <param name="dsn">An OdbcDataSource object.</param>
        public SureScriptsERXImportQueue(OdbcDataSource dsn)
            : base(dsn, new SureScriptsERXImportConfig(dsn))
        {
            m_dsn = dsn;
            // The value is assigned through the ProcessorUtility type rather than this instance,
            // so a queue constructed later replaces it.
            ProcessorUtility.LogArchiveDirectory = (Config as QueueProcessorConfigBase).LogArchiveDirectory;
        }

        public SureScriptsERXImportQueue(OdbcDataSource dsn, string instanceName)
            : base(dsn, new SureScriptsERXImportConfig(dsn,instanceName))
        {
            m_dsn = dsn;
            ProcessorUtility.LogArchiveDirectory = (Config as QueueProcessorConfigBase).LogArchiveDirectory;
        }

        /// <summary>
        /// Function to handle processing of the message.
        /// </summary>
        /// <returns>The status of the message processing.</returns>
        protected override string HandleMessageProcessing()
        {
            // connect to the xml interface to download the messages.
            string strResult = "";
            bool bCancelled = false;
            try
            {
                // The using block disposes the message importer after the pass, including when
                // DownloadData throws.
                using (SS_Import_Message impMsg = new SS_Import_Message(m_dsn, Config, this, ImportLog))
                {
                    // bCancelled is never set and the body ends with break, so DownloadData runs
                    // exactly once per call.
                    while (bCancelled == false)
                    {
                        impMsg.DownloadData();
                        break;
                    }
                }
            }
            catch (Exception ex)
            {
                ImportLog.CatchHandler(ex, "HandleMessageProcessing()");
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
                // The exception is not rethrown, so the failure reaches the caller only as this
                // message text; a successful pass returns the initial empty string.
                strResult = UtilityFunctions.RecursiveExceptionMessage(ex);

            }
            return strResult;
        }
    }
}
