// The NextMD plug-ins' names and texts: the part's one resource set (GalraNo.GaldaRel.Properties.Resources)
// under the NextMD half's names.

namespace GalraNo.NextMD.Properties
{
    using GaldaRelResources = GalraNo.GaldaRel.Properties.Resources;

    internal static class Resources
    {
        internal static string EmailDeadAgentNotification { get { return GaldaRelResources.EmailDeadAgentNotification; } }
        internal static string NameNextMDAuditDetail { get { return GaldaRelResources.NameGaldaRelAuditDetail; } }
        internal static string NameNextMDInactiveAgents { get { return GaldaRelResources.NameGaldaRelInactiveAgents; } }
        internal static string NameNextMDServerBulkCCDImport { get { return GaldaRelResources.NameGaldaRelServerBulkCCDImport; } }
        internal static string NameNextMDServerDocumentImport { get { return GaldaRelResources.NameGaldaRelServerDocumentImport; } }
        internal static string NameNextMDServerNormalDocumentImport { get { return GaldaRelResources.NameGaldaRelServerNormalDocumentImport; } }
        internal static string NameNextMDServerPartialCCDImport { get { return GaldaRelResources.NameGaldaRelServerPartialCCDImport; } }
        internal static string NameNextMDServerPHRDocumentImport { get { return GaldaRelResources.NameGaldaRelServerPHRDocumentImport; } }
        internal static string NameNextMDStatisticsForClinicalGuidelines { get { return GaldaRelResources.NameGaldaRelStatisticsForClinicalGuidelines; } }
    }
}
