/*
 * Base for configuration upgrade steps. Each concrete unit's UpgradeAttribute supplies its config
 * version and code-base version. Execute runs the subclass's ExecuteInternal on the config
 * documents and then stamps every document with those versions. Helpers locate a document by type
 * and read a database connection string for subclasses.
 */
namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits
{
	using System.Collections.Generic;
	using System.Linq;

	using GalraNo.Hie.Configuration;
	using GalraNo.Hie.Configuration.Attributes;
	using GalraNo.Hie.Configuration.ConfigProviders;
	using GalraNo.Hie.Configuration.ConfigSections;
	using GalraNo.Hie.Configuration.ProgressReporters;
	using GalraNo.Hie.Configuration.Versioning;
	using GalraNo.Hie.Core.Extensions;

	public abstract class BaseUpgradeUnit : IUpgradeUnit
    {
        #region Constructors and Destructors

        protected BaseUpgradeUnit()
        {
            // GetType() yields the concrete subclass, so both versions come from the attribute on
            // the derived unit, not from this base class.
            this.Version = this.GetType().GetAttribute<UpgradeAttribute>().CurrentVersionForUnit;
            this.CodeBaseVersion = this.GetType().GetAttribute<UpgradeAttribute>().CurrentCodeBaseVersionForUnit;
            // The helper is built after Version is assigned; swapping these lines would hand it 0,
            // the default for a double.
            this.webConfigHelper = new WebConfigHelper(this.Version);
        }

        #endregion

        #region Properties

        private double Version { get; set; }
        private System.Version CodeBaseVersion { get; set; }
        #endregion

        #region Fields

        protected readonly WebConfigHelper webConfigHelper;

        #endregion

        #region Public Methods and Operators

        public abstract List<UpgradeActivity> ExecuteInternal(
            List<DocumentWithMetadata> configDocuments,
            IProgressReporter progressReporter);

        public virtual List<UpgradeActivity> Execute(
            List<DocumentWithMetadata> configDocuments,
            IProgressReporter progressReporter)
        {
            List<UpgradeActivity> upgradeActivity = this.ExecuteInternal(configDocuments, progressReporter);
            // Versions are stamped only after ExecuteInternal returns; if it throws, the documents
            // keep their earlier versions.
            this.UpdateVersions(configDocuments);

            return upgradeActivity;
        }

        public void UpdateVersions(IEnumerable<DocumentWithMetadata> configDocuments)
        {
            var documentRepositoryFactory = new VersionedDocumentRepositoryFactory();

            foreach (DocumentWithMetadata document in configDocuments)
            {
                // Every document passed in is stamped, whatever its type and whether or not
                // ExecuteInternal changed it.
                document.Version = this.Version;
                document.CodeBaseVersion = this.CodeBaseVersion;
            }
        }

        public List<UpgradeActivity> Execute(
            List<DocumentWithMetadata> configDocuments,
            IProgressReporter progressReporter,
            string queueId)
        {
            // The queueId is not used; this overload defers to the two-argument Execute, including
            // any override of it.
            return this.Execute(configDocuments, progressReporter);
        }

        #endregion

        #region Methods

        /// <summary>The web.config (the form the v5.6 units call).</summary>
        protected DocumentWithMetadata GetConfig(List<DocumentWithMetadata> documents)
        {
            return GetConfig(documents, VersionedDocumentType.WebConfig);
        }

        protected DocumentWithMetadata GetConfig(
            List<DocumentWithMetadata> documents,
            VersionedDocumentType type)
        {
            // Takes the first document whose DocumentType matches, so later documents of the same
            // type are never returned.
            return
                documents.FirstOrDefault(d => d.DocumentType == type)
                    .ThrowIfNull("Can't find web config to migrate");
        }

        protected string GetConnectionString(DocumentWithMetadata configDocument)
        {
            // The provider is given only the document's Path, so the connection string comes from
            // what it loads at that path rather than from the document object.
            var dbProvider = new DbConfigProvider(configDocument.Path);
            DbConfigSection dbConfigSection = dbProvider.LoadConfiguration();

            return dbConfigSection.ConnectionString;
        }

        #endregion
    }
}
