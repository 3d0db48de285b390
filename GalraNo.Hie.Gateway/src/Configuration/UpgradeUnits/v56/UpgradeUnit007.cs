/*
 * Adds a patientMatchCriteria attribute with the default value
 * {[last_name,first_name,date_of_birth]} to the GalraNoServiceConfigSection element. It logs a
 * single activity and reports progress 100 once that step returns.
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
    /// <summary>
    /// Adds a default patient match criteria to GalraNoServiceConfigSection; logged at 0.84.
    /// </summary>
    [UpgradeAttribute("5.6.5", 0.83, "5.6.5", 0.84, Description = "Added Patient Match Criteria to GalraNo Service.")]
    public class UpgradeUnit007 : BaseUpgradeUnit
    {
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> documents, IProgressReporter progressReporter)
        {
            var config = GetConfig(documents);
            var upgradeLog = new List<UpgradeActivity>
            {
                AddPatientMatchCriteriaAttribute(config.Document)
            };
            // Reported after the single step finishes, whatever indicator it returned.
            progressReporter.ReportProgress(100);
            return upgradeLog;
        }

        private UpgradeActivity AddPatientMatchCriteriaAttribute(XDocument configDocument)
        {
            var startdate = DateTime.Now;
            // Only the section directly under the configuration root is considered. If it is
            // absent the step returns a Failure and the document is left unchanged.
            var galraNoServiceConfigSection = configDocument.XPathSelectElement(@"/configuration/GalraNoServiceConfigSection");
            if (galraNoServiceConfigSection == null)
            {
                return new UpgradeActivity(ActivityIndicator.Failure, 0.84,
                    "GalraNoServiceConfigSection was not found in the configuration.")
                    { DateStarted = startdate, DateEnded = DateTime.Now };
            }

            // The value is stored verbatim as one string. XElement.Add throws if the section
            // already carries a patientMatchCriteria attribute, so that attribute is expected to
            // be absent.
            galraNoServiceConfigSection.Add(new XAttribute("patientMatchCriteria", @"{[last_name,first_name,date_of_birth]}"));
            return new UpgradeActivity(ActivityIndicator.Success, 0.84,
                "Added new attribute 'patientMatchCriteria' to GalraNoService with default value={[last_name,first_name,date_of_birth]}")
            {
                DateStarted = startdate,
                DateEnded = DateTime.Now
            };
        }
    }
}
