/*
 * Copies the connection settings of the HL7 v2 PDQ transport in the Web configuration into a new
 * PixQueryTransport element placed just before it. ExecuteInternal picks the Web document and
 * wraps the single activity from AddPixQuery in a list. GetAttribute turns any absent attribute
 * into an empty string, so the copy does not stop on a source element that lacks some attributes.
 */
using System;
using System.Collections.Generic;
using System.Xml.Linq;
using System.Xml.XPath;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.Versioning;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Core.Versioning;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v56
{
    /// <summary>
    /// The 0.90 passed to each UpgradeActivity below repeats the fourth argument here.
    /// </summary>
    [Upgrade("5.6.5", 0.89, "5.6.5", 0.90,
        Description = "Adding PIX Query Transport element to PatientServicesConfigSection version 2 for the web.config (5.6.5)"
     )]
    public class UpgradeUnit013 : BaseUpgradeUnit
    {
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> configDocuments, IProgressReporter progressReporter)
        {
            var configDocument = GetConfig(configDocuments, VersionedDocumentType.Web);

            return AddPixQuery(configDocument.Document).AsList();
        }

        private static UpgradeActivity AddPixQuery(XDocument configDocument)
        {
            var started = DateTime.Now;
            var hl7Version2 = configDocument.XPathSelectElement("/configuration/PatientServicesConfigSection/Hl7Version2");
            // Without an Hl7Version2 section nothing is changed, and an informational activity
            // rather than an error is returned.
            if (hl7Version2 == null)
            {
                return new UpgradeActivity(ActivityIndicator.Informational, 0.90, "PatientServicesConfigSection version 2 was not configured.")
                    { DateStarted = started, DateEnded = DateTime.Now };
            }

            var pdqTransportElement = hl7Version2.Element("PdqTransport");
            // If there is no PdqTransport the document is left alone, yet the "Added" message
            // below is still returned.
            if (pdqTransportElement != null)
            {
                var ipPdq = GetAttribute(pdqTransportElement, "ip");
                var portPdq = GetAttribute(pdqTransportElement, "port");
                var transportTypePdq = GetAttribute(pdqTransportElement, "transportType");
                var timeoutPdq = GetAttribute(pdqTransportElement, "timeout");

                var pixQueryTransport = new XElement("PixQueryTransport",
                    new XAttribute("ip", ipPdq),
                    new XAttribute("port", portPdq),
                    new XAttribute("transportType", transportTypePdq),
                    new XAttribute("timeout", timeoutPdq)
                );

                var securityPdqTransport = pdqTransportElement.Element("Security");
                // Security is copied only when present, and only its certificatePath and targetCN
                // attributes. Other children of PdqTransport are not carried over.
                if (securityPdqTransport != null)
                {
                    var certificatePath = GetAttribute(securityPdqTransport, "certificatePath");
                    var certificateUrl = GetAttribute(securityPdqTransport, "targetCN");
                    pixQueryTransport.Add(new XElement("Security",
                        new XAttribute("certificatePath", certificatePath),
                        new XAttribute("targetCN", certificateUrl)
                    ));
                }

                // Inserts the new element as the preceding sibling, leaving PdqTransport itself in
                // place and unchanged.
                pdqTransportElement.AddBeforeSelf(pixQueryTransport);
            }

            return new UpgradeActivity(ActivityIndicator.Informational, 0.90, "Added PIX Query Transport element to PatientServicesConfigSection version 2.")
                { DateStarted = started, DateEnded = DateTime.Now };
        }

        /// <summary>
        /// Returns the attribute's value, or an empty string when the element is null, has no
        /// attributes or lacks the named one. It never returns null.
        /// </summary>
        private static string GetAttribute(XElement element, string attributeName)
        {
            if (element != null && element.HasAttributes)
            {
                var attribute = element.Attribute(attributeName);
                if (attribute != null)
                {
                    return attribute.Value;
                }
            }
            return string.Empty;
        }
    }
}
