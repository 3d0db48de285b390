/*
 * Takes the HL7 version 2 patient services settings off ATNA audit transport by removing the
 * AuditTransport element under Hl7Version2 and adding a useAudit="false" attribute to Hl7Version2.
 * Both steps work on the same document and each logs one activity versioned 0.83. Missing nodes
 * are reported as Warnings rather than Failures, so the absence of one node does not stop the
 * other step.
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
    [UpgradeAttribute("5.6.5", .82, "5.6.5", .83, Description = "Removed audit endpoint from patient services version 2")]
    public class UpgradeUnit006 : BaseUpgradeUnit
    {
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> documents, IProgressReporter progressReporter)
        {
            var config = GetConfig(documents);
            var upgradeLog = new List<UpgradeActivity>
            {
                RemoveAuditTransportElement(config.Document)
            };
            progressReporter.ReportProgress(50);
            upgradeLog.Add(AddAuditAttribute(config.Document));
            progressReporter.ReportProgress(50);
            return upgradeLog;
        }

        /// <summary>
        /// XPathSelectElement returns only the first AuditTransport match, so at most one element
        /// is removed per run.
        /// </summary>
        private UpgradeActivity RemoveAuditTransportElement(XDocument configDocument)
        {
            var startdate = DateTime.Now;
            var auditTransport =
                configDocument.XPathSelectElement(@"/configuration/PatientServicesConfigSection/Hl7Version2/AuditTransport");

            if (auditTransport == null)
            {
                return new UpgradeActivity(ActivityIndicator.Warning, 0.83,
                    "ATNA AuditTransport was not found in the Hl7Version2 node")
                    { DateStarted = startdate, DateEnded = DateTime.Now };
            }

            // Remove detaches the element, together with its children, from its parent in the
            // document.
            auditTransport.Remove();

            return new UpgradeActivity(ActivityIndicator.Success, 0.83,
                "Removed ATNA AuditTransport from Hl7Version2")
            {
                DateStarted = startdate,
                DateEnded = DateTime.Now
            };
        }

        private UpgradeActivity AddAuditAttribute(XDocument configDocument)
        {
            var startdate = DateTime.Now;
            var hlversion = configDocument.XPathSelectElement(@"/configuration/PatientServicesConfigSection/Hl7Version2");

            if (hlversion == null)
            {
                return new UpgradeActivity(ActivityIndicator.Warning, 0.83,
                    "Hl7Version2 node was not found")
                    { DateStarted = startdate, DateEnded = DateTime.Now };
            }

            // XElement.Add throws when Hl7Version2 already has a useAudit attribute, so this step
            // expects the attribute to be absent, and that exception propagates out of
            // ExecuteInternal.
            hlversion.Add(new XAttribute("useAudit", "false"));
            return new UpgradeActivity(ActivityIndicator.Success, 0.83,
                "Added new attribute 'useAudit' to Hl7version2 with default value=false")
            {
                DateStarted = startdate,
                DateEnded = DateTime.Now
            };
        }
    }
}
