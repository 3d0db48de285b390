/*
 * Changes no document. It returns one informational activity that carries the code base version
 * 5.7.1 named in its Upgrade attribute.
 */
using System.Collections.Generic;
using System.Xml.XPath;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.Versioning;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v57
{
    [Upgrade("5.6.6", 0.98, "5.7.1", 0.99,
        Description="Changing to codebase version (5.7)"
     )]
    public class UpgradeUnit022 : BaseUpgradeUnit
    {
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> documents, IProgressReporter progressReporter)
        {
            return new List<UpgradeActivity>
            {
                new UpgradeActivity(ActivityIndicator.Informational, 0.99,
                    "Successfully upgraded to codeBaseVersion 5.7.1")
                {
                    // This property is the step's only effect on the result. No start or end dates
                    // are set on the activity.
                    UpgradeCodeBaseVersion = "5.7.1"
                }
            };
        }

    }
}
