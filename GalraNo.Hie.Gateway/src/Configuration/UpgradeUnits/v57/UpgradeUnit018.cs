/*
 * Rewrites the AdtType value under each Rhio's V2 settings in the HIE gateway config, changing it
 * from a raw HL7 V2 event code to the name of an AdtEventType member. ExecuteInternal visits every
 * Rhio element anywhere in the document. ConvertRhioHl7V2AdtEventType adds Warning activities to
 * the shared list for a Rhio with no AdtType or with an unknown code. A single Complete activity
 * is appended at the end, however many warnings came before it.
 */
namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v57
{
    using System;
    using System.Collections.Generic;
    using System.Xml.Linq;
    using System.Xml.XPath;

    using Hie.Configuration;
    using Hie.Configuration.Attributes;
    using Hie.Configuration.ProgressReporters;
    using Hie.Configuration.Versioning;
    using Hie.Core.Debugging;
    using Hie.Core.Extensions;
    using Hie.Gateway.Contracts.Configuration.Pix;

    /// <summary>
    /// Changes the Admit or Discharge Event Type to a enumeration value instead of the type.
    /// </summary>
    [Upgrade(
        OldImplementationVersion = "5.6.6",
        OldConfigurationVersion = 0.94,
        NewImplementationVersion = "5.6.6",
        NewConfigurationVersion = 0.95,
        Description = @"Converting HL7 V2 ADT Event Type setting to an enumeration."
        )]
    public class UpgradeUnit018 : BaseUpgradeUnit
    {
        /// <summary>
        /// Drives this upgrade unit
        /// </summary>
        /// <param name="documents"></param>
        /// <param name="progressReporter"></param>
        /// <returns></returns>
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> documents, IProgressReporter progressReporter)
        {
            // Start time for the final Complete activity; each Rhio's warnings take their own
            // start time.
            DateTime DateStarted = DateTime.Now;
            var activities = new List<UpgradeActivity>();
            var config = this.GetConfig(documents, VersionedDocumentType.HieGatewayConfigDocument);

            // '//Rhio' matches Rhio elements at any depth, not only under /HieConfiguration/Rhios.
            var rhios = config.Document.XPathSelectElements("//Rhio");
            foreach (XElement rhioNode in rhios)
            {
                this.ConvertRhioHl7V2AdtEventType(rhioNode, activities);
            }

            // Added after the loop, so it is always the last entry, even when every Rhio produced
            // a warning.
            activities.Add(new UpgradeActivity(
                ActivityIndicator.Complete,
                0.95,
                "Converted HL7 V2 ADT Event Types successfully.")
            {
                DateStarted = DateStarted,
                DateEnded = DateTime.Now
            }
            );

            return activities;
        }

        /// <summary>
        /// Convert Rhio node ADTTypes to AdtEventType enumeration 
        /// </summary>
        /// <param name="rhioNode">A Rhio node</param>
        /// <param name="activities">The activities</param>
        private void ConvertRhioHl7V2AdtEventType(XElement rhioNode, List<UpgradeActivity> activities)
        { // Start: ConvertRhioHl7V2AdtEventType

            DateTime DateStarted = DateTime.Now;
            // Each Rhio must have an Id child, because .Value is read from it directly. The id
            // appears only in the unknown-code warning.
            var rhioId = rhioNode.XPathSelectElement("Id").Value;
            // Because the path starts with ".//", it searches only within this Rhio.
            // With several Rhios, each pass finds that Rhio's own V2/AdtType.
            var adtTypeElement = rhioNode.XPathSelectElement(".//V2/AdtType");

            // With no AdtType under this Rhio, the warning does not name the Rhio and the Rhio is
            // left untouched.
            if (adtTypeElement == null)
            {
                activities.Add(new UpgradeActivity(
                    ActivityIndicator.Warning,
                    0.95,
                    "HL7 V2 Config was not found.")
                {
                    DateStarted = DateStarted,
                    DateEnded = DateTime.Now
                }
                );
                return;
            }

            // Matching is exact and case-sensitive: 'ADTA08' becomes 'BedTransfer' through
            // ToString, while 'adta08' falls to the default case.
            switch (adtTypeElement.Value)
            {
                case "ADTA04":
                    adtTypeElement.Value = AdtEventType.Admission.ToString();
                    break;

                case "ADTA08":
                    adtTypeElement.Value = AdtEventType.BedTransfer.ToString();
                    break;

                case "ADTA28":
                    adtTypeElement.Value = AdtEventType.AddPatientInformation.ToString();
                    break;

                case "ADTA31":
                    adtTypeElement.Value = AdtEventType.NameOrIdentifierUpdate.ToString();
                    break;

                // Any other value, including an already converted name such as 'BedTransfer', is
                // logged with the Rhio id and then overwritten with 'Admission'.
                default:
                    activities.Add(new UpgradeActivity(
                            ActivityIndicator.Warning,
                            0.95,
                            "The ADT Type '{0}' for HL7 V2 Config with the RHIO ID '{1}' was invalid, defaulting to ADTA04.".FormatStr(adtTypeElement.Value, rhioId))
                            {
                                DateStarted = DateStarted,
                                DateEnded = DateTime.Now
                            }
                    );

                    // Just put standard ADT
                    adtTypeElement.Value = AdtEventType.Admission.ToString();
                    break;
            }
        } // End: ConvertRhioHl7V2AdtEventType
    }
}
