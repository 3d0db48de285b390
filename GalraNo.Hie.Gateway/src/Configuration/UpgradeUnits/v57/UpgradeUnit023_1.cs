/*
 * Changes no document. It returns one informational activity that carries the code base version
 * 5.7.2 named in its Upgrade attribute.
 */
using System.Collections.Generic;
using System.Security.Cryptography.X509Certificates;
using System.Xml.XPath;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.Versioning;
using GalraNo.Hie.Core.Versioning;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v57
{
    [Upgrade("5.7.1", 0.99, "5.7.2", 1.00,
        Description="Changing to codebase version (5.7.2)"
     )]
    public class UpgradeUnit023_1 : BaseUpgradeUnit
    {
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> documents, IProgressReporter progressReporter)
        {
            return new List<UpgradeActivity>
            {
                new UpgradeActivity(ActivityIndicator.Informational, 1.00,
                    "Successfully upgraded to codeBaseVersion 5.7.2")
                {
                    // The documents passed in are not read. No start or end dates are set, unlike
                    // the steps that edit XML.
                    UpgradeCodeBaseVersion = "5.7.2"
                }
            };
        }
    }
}
