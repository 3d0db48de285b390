/*
 * Base class for config upgrade units, plus one cross-branch unit. A unit takes its config and
 * codebase versions from its Upgrade attribute and runs its work units in list order against the
 * app-configuration document. It reports progress after each work unit, then writes the new
 * versions into every passed document. Subclasses only fill WorkUnits in their constructors, and
 * the base constructor runs first, so the list already exists when they add to it.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using GalraNo.Interfaces.AgentsConfigUpgrade;
using GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits;

using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.Versioning;
using GalraNo.Hie.Configuration.XmlWrappers;
using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Interfaces.AgentsConfigUpgrade.UpgradeUnits
{
    public class BaseUpgradeUnit : IUpgradeUnit
    {
        protected double configVersion { get; set; }
        protected Version CodeBaseVersion { get; set; }
        
        protected List<IWorkUnit> WorkUnits { get; set; }

        /// <summary>
        /// GetType returns the concrete subclass, so the attribute read here is the subclass's own,
        /// not one on this base class.
        /// </summary>
        protected BaseUpgradeUnit()
        {
            configVersion = GetType().GetAttribute<UpgradeAttribute>().CurrentVersionForUnit;
            CodeBaseVersion = GetType().GetAttribute<UpgradeAttribute>().CurrentCodeBaseVersionForUnit;
            WorkUnits = new List<IWorkUnit>();
        }

        /// <summary>
        /// Each document gets a version repository chosen by its document type, which writes both
        /// versions into it. The two returned success activities share one start time.
        /// </summary>
        protected virtual List<UpgradeActivity> UpdateVersions(List<DocumentWithMetadata> docList)
        {
            var timestarted = DateTime.Now;

            var versionRepositoryFactory = new VersionedDocumentRepositoryFactory();
            foreach (var doc in docList)
            {
                var docWrapper = versionRepositoryFactory.GetVersionRepository(doc.DocumentType, doc.Document);
                docWrapper.SetCodebaseVersion(CodeBaseVersion);
                docWrapper.SetVersion(configVersion);
            }

            return new List<UpgradeActivity>()
            {
                new UpgradeActivity(ActivityIndicator.Success, configVersion, CodeBaseVersion.ToString(), string.Concat("Updated RosettaMgr.exe.config Version to ", configVersion)){ DateStarted = timestarted, DateEnded = DateTime.Now},
                new UpgradeActivity(ActivityIndicator.Success, configVersion, CodeBaseVersion.ToString(), string.Concat("Updated CodeBase Version to ", CodeBaseVersion)){ DateStarted = timestarted, DateEnded = DateTime.Now}
            };
        }

        public virtual List<UpgradeActivity> Execute(List<DocumentWithMetadata> documents, IProgressReporter progressReporter, string queueId)
        {
            var metaDocument = GetMetaDocument(documents);
            var returnResults = new List<UpgradeActivity>();

            UpgradeActivity result;
            foreach (var workUnit in WorkUnits)
            {
                // Every work unit receives the same app-configuration document, so later units see
                // the edits of earlier ones.
                result = workUnit.ExecuteWorkUnit(metaDocument.Document);
                returnResults.Add(result);
                // Each step reports the same share rather than a running total: with 4 work units
                // it reports 25 every time, and with 3 it reports 33.
                progressReporter.ReportProgress(Convert.ToInt32((1.0 / Convert.ToDouble(WorkUnits.Count)) * 100.0));

                // Cancellation is detected only by this text in the description. Returning here
                // skips version stamping, so the documents keep their old versions and the results
                // carry no version numbers.
                if (result.Description.IndexOf("User cancelled") != -1)
                {
                    return returnResults;
                }
            }

            returnResults.ForEach((activity) => { activity.UpgradeVersion = configVersion; });
            returnResults.ForEach((activity) => { activity.UpgradeCodeBaseVersion = CodeBaseVersion.ToString(); });
            returnResults.AddRange(UpdateVersions(documents));

            return returnResults;
        }

        public void UpdateVersions(IEnumerable<DocumentWithMetadata> configDocuments)
        {
        }

        /// <summary>
        /// The first app-configuration document in the list is the one every work unit edits.
        /// </summary>
        private DocumentWithMetadata GetMetaDocument(List<DocumentWithMetadata> docList)
        {
            return docList.Where(d => d.DocumentType == VersionedDocumentType.AppConfiguration).FirstOrDefault().ThrowIfNull("No RosettaMgr.exe.config Document was passed to Upgrade Manager.");
        }
    }

    [Upgrade("5.8.1", 1.3, "5.8.2", 1.2, Description = "Cross-Branch from 5.8.1 to 5.8.2.")]
    public class FiveEightOneToFiveEightTwoUpgradeUnit : BaseUpgradeUnit
    {
        /// <summary>
        /// Work units run in the order added here, which is not numeric: 0017, 0018, 0015, then the
        /// agent-level alert unit.
        /// </summary>
        public FiveEightOneToFiveEightTwoUpgradeUnit()
        {
            WorkUnits.Add(new WorkUnit0017());
            WorkUnits.Add(new WorkUnit0018());
            WorkUnits.Add(new WorkUnit0015());
            WorkUnits.Add(new AgentLevelAlertWorkUnit());
        }
    }
}
