/*
 * Periodically writes template images from the database into the configured directory, skipping
 * any file that already exists there. On each poll it loads a collection of image names, builds a
 * target path for each name, and fetches the image rows only when that file is missing. It then
 * decompresses the first row's data into the file. One database connection is opened per poll,
 * shared by both collection queries and disposed at the end. A failure on one image is logged and
 * the loop moves on, while a failure outside the loop becomes the error text the poll returns.
 */
using System;
using System.IO;

using GalraNo.GaldaRel.Contracts;
using GalraNo.Core.ExceptionHandling;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Children;
using GalraNo.GaldaRel.Templates;
using GalraNo.GaldaRel.Patients;
using GalraNo.GaldaRel.Engines;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Properties;

namespace GalraNo.GaldaRel.Plugins
{
    [QueueProcessorConfigClass(typeof(GaldaRelTemplateImageExportConfig), QueueProcessorScope.Server)]
    [GlobalizedName("NameTemplateImageExport", typeof(GaldaRelTemplateImageExportConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedDescription("DescriptionTemplateImageExport", typeof(GaldaRelTemplateImageExportConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedCategory("CategoryGaldaRel", typeof(GaldaRelTemplateImageExportConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [QueueProcessorMinDBVersion]
    public class GaldaRelTemplateImageExportProcessor : QueueProcessorBase<GaldaRelTemplateImageExportConfig>
    {
        public GaldaRelTemplateImageExportProcessor(OdbcDataSource dsn, string instanceid)
            : base(dsn, new GaldaRelTemplateImageExportConfig(dsn, instanceid), Resources.NameTemplateImageExport)
        { }
        public GaldaRelTemplateImageExportProcessor(OdbcDataSource dsn, GaldaRelTemplateImageExportConfig config, MessageHandlerDictionary handlers)
            : base(dsn, config, Resources.NameTemplateImageExport)
        { }
        /// <summary>
        /// Returns an empty string on success, otherwise the error text. The early return for an
        /// empty directory setting still passes through the outer finally, so the finish event
        /// fires even though no connection was opened.
        /// </summary>
        protected override string HandleMessageProcessing()
        {
            string errors = "";
            try
            {
                if (string.IsNullOrEmpty(Config.TemplateImageDirectory)) return ("No Template Image Directory Specified");
                FireEvent("Beginning Patient Portal Email Send Poll : " + Name, enumQueueProcessorMessageType.INFORMATION);
                
                ClientDatabaseConnection quoter = GetDBConnection();
                try
                {                    
                    // The name query receives both the shared connection and m_LastRunTime, the
                    // time of the previous run as tracked by the base class.
                    var imageNamesCollection = new GaldaRelTemplateImageNamesCollection(quoter, m_LastRunTime);
                    if (imageNamesCollection.Count > 0)
                    {
                        foreach (var NMDTemplateImageName in imageNamesCollection)
                        {
                            try
                            {
                                // The set id and the image name are joined with no separator. For
                                // example, set id 7 and name logo.png give the file 7logo.png
                                // inside the directory.
                                var ImageFullFileName = Path.Combine(Config.TemplateImageDirectory, NMDTemplateImageName.TemplateSetId + NMDTemplateImageName.Name);
                                // An existing file is never overwritten, so a file left from an
                                // earlier export stays as it is while it remains on disk.
                                if (!File.Exists(ImageFullFileName))
                                {
                                    var imageCollection = new GaldaRelTemplateImageCollection(quoter, NMDTemplateImageName);
                                    if (imageCollection.Count > 0)
                                    {
                                        FireEvent(String.Format("Exporting Image {0} -- {1}",NMDTemplateImageName.Id,NMDTemplateImageName.Name),enumQueueProcessorMessageType.INFORMATION);
                                        // Only the first row of the image collection is written,
                                        // and any further rows are ignored.
                                        UtilityFunctions.DecompressByteArrayToFile(imageCollection[0].ImageData, ImageFullFileName);                                        
                                    }
                                }
                            }
                            catch (Exception x)
                            {
                                // Turning off the GUI before logging keeps the service from
                                // waiting on a dialog, and catching here lets the remaining images
                                // still export.
                                ExceptionHandler.ShowGUI = false;
                                ExceptionHandler.HandleException(x);
                            }
                        }                        
                    }
                }
                finally
                {
                    // Disposing in finally releases the connection even when a query or the loop
                    // throws.
                    if (quoter != null) quoter.Dispose();
                }
            }
            catch (Exception x)
            {
                FireEvent("Error During Patient Portal Export Template Images Poll : " + Name, enumQueueProcessorMessageType.ERROR);
                errors = UtilityFunctions.RecursiveExceptionMessage(x);
            }
            finally
            {
                FireEvent("Patient Portal Export Template Images Poll Finish: " + Name, enumQueueProcessorMessageType.INFORMATION);
            }
            return errors;
        }
    }
}
