/*
 * Adds a useAudit="false" attribute to the XdrConfigSection element directly under the
 * configuration root. It logs one activity versioned 0.86 and then reports progress 100.
 */
using System;
using System.Collections.Generic;
using System.Xml.Linq;
using System.Xml.XPath;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v56
{
    [UpgradeAttribute("5.6.5", .85, "5.6.5", .86, Description = "XDR service audit flag.")]
    public class UpgradeUnit009 : BaseUpgradeUnit
    {
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> documents, IProgressReporter progressReporter)
        {
            var upgradeConfig = GetConfig(documents);
            var upgradeLog = new List<UpgradeActivity>
            {
                AddAuditFlag(upgradeConfig.Document)
            };
            progressReporter.ReportProgress(100);
            return upgradeLog;
        }

        private static UpgradeActivity AddAuditFlag(XDocument configDocument)
        {
            var startdate = DateTime.Now;
            // XPathSelectElement returns the first matching element, so only one section is
            // updated.
            var xdrConfigSection = configDocument.XPathSelectElement(@"/configuration/XdrConfigSection");
            
            // A missing section gives a Failure and leaves the document unchanged.
            if (xdrConfigSection == null)
            {
                return new UpgradeActivity(ActivityIndicator.Failure, 0.86,
                    "XdrConfigSection was not found in the configuration.")
                    { DateStarted = startdate, DateEnded = DateTime.Now };
            }

            // XElement.Add throws if useAudit is already present, so the attribute is expected to
            // be absent before this runs.
            xdrConfigSection.Add(new XAttribute("useAudit", "false"));
            return new UpgradeActivity(ActivityIndicator.Success, 0.86,
                "Added new attribute 'useAudit' to XdrService with default value=false")
            {
                DateStarted = startdate,
                DateEnded = DateTime.Now
            };
        }
    }
}
