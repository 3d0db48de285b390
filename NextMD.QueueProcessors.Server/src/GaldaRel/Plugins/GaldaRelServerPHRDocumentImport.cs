/*
 * Registers a PHR document import processor that reuses the server document import queue and
 * differs from it only in its display name resources and the low message priority it passes.
 */
using GalraNo.Core.ExceptionHandling;

using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Messages;

namespace GalraNo.GaldaRel.Plugins
{
    /// <summary>
    /// Registers this import as a server-scope queue processor whose settings come from
    /// GaldaRelServerPHRDocumentImportConfig, not from the base document import config.
    /// </summary>
    [
    GlobalizedNameAttribute("NameGaldaRelServerPHRDocumentImport", typeof(Properties.Resources), "GalraNo.GaldaRel.Properties.Resources"),
    GlobalizedCategoryAttribute("CategoryGaldaRel", typeof(Properties.Resources), "GalraNo.GaldaRel.Properties.Resources"),
    GlobalizedDescriptionAttribute("DescriptionGaldaRelServerPHRDocumentImport", typeof(Properties.Resources), "GalraNo.GaldaRel.Properties.Resources"),
    GalraNo.GaldaRel.Attributes.QueueProcessorMinDBVersionAttribute,
    QueueProcessorConfigClass(typeof(GaldaRelServerPHRDocumentImportConfig), QueueProcessorScope.Server)
    ]
    public class GaldaRelServerPHRDocumentImport : GaldaRelServerDocumentImportQueue
    {
        /// <summary>
        /// Passes its own name resource and MessagePriority.Low to the base queue; all processing
        /// logic is inherited from it.
        /// </summary>
        public GaldaRelServerPHRDocumentImport(Data.OdbcDataSource dsn, string instanceId)
            : base(dsn, instanceId, Properties.Resources.NameGaldaRelServerPHRDocumentImport, MessagePriority.Low)
        {

        }
    }
}
