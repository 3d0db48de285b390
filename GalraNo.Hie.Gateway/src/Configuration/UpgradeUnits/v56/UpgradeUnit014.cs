/*
 * Adds a CustomSoapHeader element, with an empty fromAddress and useToAddress set to false, to two
 * sections of the Web configuration: the HL7 v3 patient services section and XdsConfigSection.
 * Each section is handled on its own, so one being absent does not stop the other. The returned
 * list always holds two informational activities, one per section, sharing the same start time.
 */
using System;
using System.Collections.Generic;
using System.Xml.Linq;
using System.Xml.XPath;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.Versioning;
using GalraNo.Hie.Core.Versioning;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v56
{
    [Upgrade("5.6.5", 0.9, "5.6.5", 0.91,
        Description="Adding custom SOAP header element for the web.config (5.6.5)"
     )]
    public class UpgradeUnit014 : BaseUpgradeUnit
    {
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> configDocuments, IProgressReporter progressReporter)
        {
            var upgradeActivities = new List<UpgradeActivity>();
            var started = DateTime.Now;
            var configDocument = GetConfig(configDocuments, VersionedDocumentType.Web);
            var document = configDocument.Document;

            // Despite the variable name, this is the Hl7Version3 child, and the header goes inside
            // it, not in the parent section.
            var patientServicesConfigSection = document.XPathSelectElement("/configuration/PatientServicesConfigSection/Hl7Version3");
            if (patientServicesConfigSection == null)
            {
                upgradeActivities.Add(new UpgradeActivity(ActivityIndicator.Informational, 0.91, "PatientServicesConfigSection version 3 was not configured.")
                    { DateStarted = started, DateEnded = DateTime.Now });
            }
            else
            {
                // Added as the last child. Running the step again would append a second
                // CustomSoapHeader.
                patientServicesConfigSection.Add(new XElement("CustomSoapHeader",
                    new XAttribute("fromAddress", ""),
                    new XAttribute("useToAddress", "false")
                    ));

                upgradeActivities.Add(new UpgradeActivity(ActivityIndicator.Informational, 0.91, "Added custom SOAP header element to PatientServicesConfigSection version 3.")
                    { DateStarted = started, DateEnded = DateTime.Now });
            }

            // Looked up independently of the patient services result, directly under the
            // configuration root.
            var xdsConfigSection = document.XPathSelectElement("/configuration/XdsConfigSection");

            if (xdsConfigSection == null)
            {
                upgradeActivities.Add(new UpgradeActivity(ActivityIndicator.Informational, 0.91, "XdsConfigSection was not configured.")
                {
                    DateStarted = started,
                    DateEnded = DateTime.Now
                });
            }
            else
            {
                xdsConfigSection.Add(new XElement("CustomSoapHeader",
                    new XAttribute("fromAddress", ""),
                    new XAttribute("useToAddress", "false")
                ));

                upgradeActivities.Add(new UpgradeActivity(ActivityIndicator.Informational, 0.91, "Added custom SOAP header element to xdsConfigSection.")
                {
                    DateStarted = started,
                    DateEnded = DateTime.Now
                });
            }

            // Always two entries, in the order patient services then XDS.
            return upgradeActivities;
        } 
    }
}
