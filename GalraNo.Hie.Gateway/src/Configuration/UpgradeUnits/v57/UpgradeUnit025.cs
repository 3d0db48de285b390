/*
 * Inserts a UseAudit element set to false directly after the Saml element of the Xds section in
 * the System configuration, then reports one informational activity.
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
    [Upgrade("5.7.2", 1.01, "5.7.2", 1.02,
        Description = "Adding UseAudit option to XDS Service.")]
    public class UpgradeUnit025 : BaseUpgradeUnit
    {
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> documents,
            IProgressReporter progressReporter)
        {
            var started = DateTime.Now;
            var config = GetConfig(documents, VersionedDocumentType.System);
            // Only the first Rhio's Xds/Saml is targeted, since XPathSelectElement returns the
            // first match in document order.
            var saml = config.Document.XPathSelectElement("/HieConfiguration/Rhios/Rhio/Xds/Saml");
            // AddAfterSelf places UseAudit as the next sibling of Saml inside Xds, not as a child
            // of Saml.
            saml.AddAfterSelf(new XElement("UseAudit", "false"));

            return new List<UpgradeActivity>
            {
                new UpgradeActivity(ActivityIndicator.Informational, 1.02, "5.7.2", "Added UseAudit option to XDS Service.")
                {
                    DateStarted = started,
                    DateEnded = DateTime.Now
                }
            };
        }
    }
}
