/*
 * Concrete SkipConfiguration step: the base class performs the five SkipConfiguration edits and
 * this class supplies only the reported activity.
 */
using System.Collections.Generic;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.Versioning;
using GalraNo.Hie.Gateway.Configuration.UpgradeUnits.Shared;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v57
{
    [Upgrade("5.7.2", 1.02, "5.7.2", 1.03, "6B0FC2D4-E5B8-405e-8ABD-4FC8FB435E64",
        Description = "Adding SkipConfiguration option to Audit, Content, Pix, Xds, GalraNo Service.")]
    public class UpgradeUnit026 : SkipConfiguration
    {
        /// <summary>
        /// Called by the base after its edits. It stamps the activity with the start time it is
        /// handed and with the current time as the end.
        /// </summary>
        protected override List<UpgradeActivity> Result(System.DateTime started)
        {
            return new List<UpgradeActivity>
            {
                new UpgradeActivity(ActivityIndicator.Informational, 1.03, "5.7.2", "Added SkipConfiguration option to Audit, Content, Pix, Xds, GalraNo Service.")
                {
                    DateStarted = started,
                    DateEnded = System.DateTime.Now
                }
            };
        }
    }
}
