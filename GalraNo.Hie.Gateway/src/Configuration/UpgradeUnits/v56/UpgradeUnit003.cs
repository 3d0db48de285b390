/*
 * Replaces a useSaml attribute on two web config sections with a child Saml element that also
 * turns signatures on. ExecuteInternal calls UpgradeSamlNode once for the Hl7Version3 element
 * under PatientServicesConfigSection and once for XdsConfigSection, so the result always holds two
 * activities, one per section. UpgradeSamlNode catches exceptions. A missing section yields a
 * Warning, an exception yields an Error, and success yields a Complete, each stamped with version
 * 0.8 and with start and end times.
 */
namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v56
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Xml.Linq;
    using System.Xml.XPath;

    using Hie.Configuration;
    using Hie.Configuration.Attributes;
    using Hie.Configuration.ProgressReporters;
    using Hie.Configuration.Versioning;
    using Hie.Core.Extensions;

    [Upgrade(
        OldImplementationVersion = "5.6.5",
        OldConfigurationVersion = 0.7,
        NewImplementationVersion = "5.6.5",
        NewConfigurationVersion = 0.8,
        Description = @"Created SAML config element with Signature configuration",
        ChangeList = "___")]
    public class UpgradeUnit003 : BaseUpgradeUnit
    {
        public override List<UpgradeActivity> ExecuteInternal(
            List<DocumentWithMetadata> documents,
            IProgressReporter progressReporter)
        {
            var config = this.GetConfig(documents, VersionedDocumentType.WebConfigDocument);

            // The two sections are handled independently, so a Warning or Error on the first does
            // not stop the second.
            var result = new List<UpgradeActivity>
                         {
                             UpgradeSamlNode(
                                 config.Document,
                                 "/configuration/PatientServicesConfigSection/Hl7Version3"),
                             UpgradeSamlNode(config.Document, "/configuration/XdsConfigSection")
                         };

            return result;
        }


        /// <summary>
        /// configSection is an absolute XPath and configDocument is the whole document passed as an
        /// XNode, so the path is resolved from the document root.
        /// </summary>
        private static UpgradeActivity UpgradeSamlNode(
            XNode configDocument, string configSection)
        {
            DateTime dateProcessed = DateTime.Now;

            try
            {
                var configurationSection = configDocument.XPathSelectElements(configSection).FirstOrDefault();
                // A missing section is a Warning, not an Error, and the document is left
                // unchanged.
                if (configurationSection == null)
                {
                    string errorMessage = "ConfigSection '{0}' could not be found".FormatStr(
                        configSection);
                    return new UpgradeActivity(ActivityIndicator.Warning, 0.8, errorMessage)
                           {
                               DateStarted = dateProcessed,
                               DateEnded = DateTime.Now
                           };
                }

                var useSamlAttribute = configurationSection.Attribute("useSaml");
                // An absent useSaml counts as 'false', so the new element is still written, just
                // disabled.
                var useSamlValue = useSamlAttribute == null ? "false" : useSamlAttribute.Value;

                var samlConfiguration = new XElement(
                    "Saml",
                    new XAttribute("enabled", useSamlValue),
                    new XAttribute("includeSignature", "true"));

                // Example: <XdsConfigSection useSaml="true"> loses the attribute and gains <Saml
                // enabled="true" includeSignature="true"/> as its last child. Run again, it would
                // find no useSaml and append a second Saml with enabled="false".
                if (useSamlAttribute != null)
                {
                    useSamlAttribute.Remove();
                }

                configurationSection.Add(samlConfiguration);

                var upgradeActivity = new UpgradeActivity(
                    ActivityIndicator.Complete, 
                    0.8,
                    "Migrated SAML configuration for '{0}'".FormatStr(configSection))
                {
                    DateStarted = dateProcessed,
                    DateEnded = DateTime.Now
                };
                return upgradeActivity;
            }
            catch (Exception ex)
            {
                var upgradeActivity =
                    new UpgradeActivity(
                        ActivityIndicator.Error,
                        0.8,
                        "An error ocurred while migrating SAML configuration for '{0}' : Error: '{1}'".FormatStr(
                            configSection,
                            ex.Message))
                    {
                        DateStarted = dateProcessed,
                        DateEnded = DateTime.Now
                    };
                return upgradeActivity;
            }
        }
    }
}
