using System.Collections.Generic;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Core.Logging;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v57
{
    /// <summary>
    /// Provides upgrade unit to upgrade codebase version.
    /// </summary>
    [Upgrade("5.7.2", 1.15, "5.7.3", 1.16,
        Description = "Changing to codebase version (5.7.3)")]
    public class UpgradeUnit039 : BaseUpgradeUnit
    {
        /// <summary>
        /// Executes Upgrade to codebase version.
        /// </summary>
        /// <param name="configDocuments">The list of config documents.</param>
        /// <param name="progressReporter">An <see cref="IProgressReporter"/>.</param>
        /// <returns>The list of user activity messages to display.</returns>
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> configDocuments, IProgressReporter progressReporter)
        {
            // This only moves the code base version forward. No config document is read or
            // changed.
            return new List<UpgradeActivity>()
            {
               new UpgradeActivity(ActivityIndicator.Success, 1.16, "Successfully upgraded to codeBaseVersion 5.7.3")
                {
                   // Setting this value is what advances the recorded code base from 5.7.2 to
                   // 5.7.3.
                   UpgradeCodeBaseVersion = "5.7.3"
               }
            };
        }
     }
}
