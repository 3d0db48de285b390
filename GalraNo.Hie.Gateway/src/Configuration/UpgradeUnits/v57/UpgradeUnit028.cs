/*
 * Adds an OnDemand block after the Mode element of the first Rhio's Xds section in the System
 * configuration, with persisting turned off and two preset OID values, then reports one
 * informational activity.
 */
using System;
using System.Collections.Generic;
using System.Xml.Linq;
using System.Xml.XPath;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.Versioning;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v57
{
    [Upgrade("5.7.2", 1.04, "5.7.2", 1.05,
        Description = "Adding OnDemand option to Xds service.")]
    public class UpgradeUnit028 : BaseUpgradeUnit
    {
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> documents,
            IProgressReporter progressReporter)
        {
            var started = DateTime.Now;
            var config = GetConfig(documents, VersionedDocumentType.System);

            var mode = config.Document.XPathSelectElement("/HieConfiguration/Rhios/Rhio/Xds/Mode");
            // The bool false is written as the text "false", since LINQ to XML converts a bool to
            // its XML form. The new block becomes the next sibling of Mode, not its child.
            mode.AddAfterSelf(new XElement("OnDemand",
                new XElement("PersistToRepository", false),
                new XElement("PersistentRepositoryOid", "1.3.2"),
                new XElement("RepositoryOid", "1.2.10.2011")
            ));

            return new List<UpgradeActivity>
            {
                new UpgradeActivity(ActivityIndicator.Informational, 1.05, "5.7.2", "Adding OnDemand option to Xds service.")
                {
                    DateStarted = started,
                    DateEnded = DateTime.Now
                }
            };
        }
    }
}
