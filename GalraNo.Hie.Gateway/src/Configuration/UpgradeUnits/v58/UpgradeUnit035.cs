using System.Collections.Generic;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v58
{
    /// <summary>
    /// Provides upgrade unit to upgrade codebase version.
    /// </summary>
    [Upgrade("5.7.2", 1.13, "5.8.0", 1.14,
        Description = "Changing to codebase version (5.8.0)")]
    public class UpgradeUnit035 : BaseUpgradeUnit
    {
        /// <summary>
        /// Executes Upgrade to codebase version 5.8.0.
        /// </summary>
        /// <param name="configDocuments">The list of config documents.</param>
        /// <param name="progressReporter">An <see cref="IProgressReporter"/>.</param>
        /// <returns>The list of user activity messages to display.</returns>
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> configDocuments,
            IProgressReporter progressReporter)
        {

            // No documents are touched here. This unit only carries the version bump.
            return new List<UpgradeActivity>()
            {
               new UpgradeActivity(ActivityIndicator.Success, 1.14, "Successfully upgraded to codeBaseVersion 5.8.0")
                {
                   // This moves the code base version from 5.7.2 to 5.8.0, and later 5.8.0 units
                   // depend on it.
                   UpgradeCodeBaseVersion = "5.8.0"
               }
            };
        }
    }
}
