/*
 * Base for versioned iREM upgrade steps. Each subclass's Upgrade attribute supplies the iREM and
 * code base versions the unit writes, and its constructor adds the work units. Execute finds the
 * iREM document in the list and runs every work unit on it in order. It then stamps each resulting
 * activity with those versions, writes the versions into every document, and appends two
 * activities recording that.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Interfaces.IREMUpgrade.WorkUnits;
using GalraNo.Hie.Configuration.Versioning;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Interfaces.IREMUpgrade.UpgradeUnits
{
    public abstract class BaseUpgradeUnit : IUpgradeUnit
    {
        protected double IRemVersion { get; set; }
        protected Version CodeBaseVersion { get; set; }

        protected List<IWorkUnit> WorkUnits { get; set; }

        protected BaseUpgradeUnit()
        {
            // Both values come from the concrete subclass's Upgrade attribute, not from this base
            // type.
            IRemVersion = GetType().GetAttribute<UpgradeAttribute>().CurrentVersionForUnit;
            CodeBaseVersion = GetType().GetAttribute<UpgradeAttribute>().CurrentCodeBaseVersionForUnit;
            WorkUnits = new List<IWorkUnit>();
        }

        /// <summary>
        /// Updates the code base and iRem versions in the document.
        /// </summary>
        protected virtual List<UpgradeActivity> UpdateVersions(List<DocumentWithMetadata> docList)
        {
            DateTime start = DateTime.Now;
            var repoFactory = new VersionedDocumentRepositoryFactory();
            foreach (var metaDocument in docList)
            {
                // A repository is chosen per document type, so every document in the list gets
                // both versions, not only the iREM.
                var repo = repoFactory.GetVersionRepository(metaDocument.DocumentType, metaDocument.Document);
                repo.SetVersion(IRemVersion);
                repo.SetCodebaseVersion(CodeBaseVersion);
            }

            // Both activities share one start and end span, because the versions of all documents
            // are set in a single pass.
            return new List<UpgradeActivity>{
                new UpgradeActivity(ActivityIndicator.Success, IRemVersion, CodeBaseVersion.ToString(), "Updated IREM Version to " +IRemVersion){DateStarted = start,DateEnded = DateTime.Now},
                new UpgradeActivity(ActivityIndicator.Success, IRemVersion, CodeBaseVersion.ToString(), "Updated CodeBase Version to " +CodeBaseVersion){DateStarted = start,DateEnded = DateTime.Now}
            };
        }

        public virtual List<UpgradeActivity> Execute(List<DocumentWithMetadata> documents, IProgressReporter progressReporter, string queueId)
        {
            DocumentWithMetadata irem = GetIREMMetaDocument(documents);
            var activities = new List<UpgradeActivity>();

            foreach (var workUnit in WorkUnits)
            {
                // All work units edit the same iREM XDocument in place, so each unit sees the
                // changes made by the units before it.
                activities.Add(workUnit.ExecuteWorkUnit(irem.Document, queueId));
                // Each call reports the same share, 100 divided by the unit count, rather than a
                // running total. With 4 units every call reports 25; with 3, 33.33 rounds to 33.
                progressReporter.ReportProgress(Convert.ToInt32(1.0 / Convert.ToDouble(WorkUnits.Count) * 100));
            }

            activities.ForEach(activity => activity.UpgradeVersion = IRemVersion);
            activities.ForEach(activity => activity.UpgradeCodeBaseVersion = CodeBaseVersion.ToString());

            // Versions are written after all work units have run, whatever indicator their
            // activities carry.
            activities.AddRange(UpdateVersions(documents));
            return activities;
        }

        public void UpdateVersions(IEnumerable<DocumentWithMetadata> configDocuments)
        {

        }

        private DocumentWithMetadata GetIREMMetaDocument(List<DocumentWithMetadata> docList)
        {
            // When several documents are typed iREM, the work units see only the first one.
            return docList.FirstOrDefault(d => d.DocumentType == VersionedDocumentType.iREM).ThrowIfNull("No IREM Document was passed to Upgrade Manager.");
        }

    }
}
