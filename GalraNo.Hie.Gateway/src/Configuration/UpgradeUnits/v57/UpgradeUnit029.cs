/*
 * Adds a UseTls flag to each Audit Transport element under every Rhio in the System configuration:
 * true when the transport has a Security/CertificateName child and false otherwise. It reads the
 * CertificateName elements written by UpgradeUnit027, so a transport whose Security block was
 * removed there gets false.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using System.Xml.XPath;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.Versioning;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v57
{
    [Upgrade("5.7.2", 1.05, "5.7.2", 1.06,
        Description = "Adding UseTls Indicator To Audit Transport Section.")]
    public class UpgradeUnit029 : BaseUpgradeUnit
    {
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> documents,
            IProgressReporter progressReporter)
        {
            var started = DateTime.Now;
            var config = GetConfig(documents, VersionedDocumentType.System);
            var auditings =
                config.Document.XPathSelectElements("/HieConfiguration/Rhios/Rhio/Audit/Transport").ToList();

            foreach (var audit in auditings)
            {
                // The relative path looks only at direct Security children of this Transport. A
                // Security node without CertificateName also gives false.
                var certificate = audit.XPathSelectElement("Security/CertificateName");
                // UseTls is appended as the last child, so each Transport gains one new element
                // per run.
                audit.Add(certificate != null
                    ? new XElement("UseTls", "true")
                    : new XElement("UseTls", "false"));
            }

            return new List<UpgradeActivity>
            {
                new UpgradeActivity(ActivityIndicator.Informational, 1.06, "5.7.2",
                    "Added UseTls Indicator to Audit Transport Section.")
                {
                    DateStarted = started,
                    DateEnded = DateTime.Now
                }
            };
        }
    }
}
